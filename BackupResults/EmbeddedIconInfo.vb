''' <summary>
''' Holds a file name together with an integer icon index; fields declared with Dim in a Structure
''' are public.
''' </summary>
Public Structure EmbeddedIconInfo

    Dim FileName As String
    Dim IconIndex As Integer

End Structure
