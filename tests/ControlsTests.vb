Imports ProfilesManagement

Public Class ControlsTests

    <Fact>
    Public Sub LogKeepsTheNewestLinesWithTheirIcons()
        ' With MaxNbrEvents set to 3, the five lines added below leave four items, and the oldest
        ' is dropped first.
        Using Host As New Form, Log As New Controls.Log With {.Dock = DockStyle.Fill, .MaxNbrEvents = 3}
            Host.Controls.Add(Log)
            Host.Show()
            Dim Lines As ListView = Find(Of ListView)(Log, "LogMessage")

            Log.AddLine("d1", "first", Enumerations.LogType.Critical)
            Log.AddLine("d2", "warning", Enumerations.LogType.Warning)
            Log.AddLine("d3", "info", Enumerations.LogType.Information)
            Log.AddLine("d4", "folder", Enumerations.LogType.Folder)
            Log.AddLine("d5", "file", Enumerations.LogType.File)
            Assert.Equal(4, Lines.Items.Count)
            Assert.Equal("warning", Lines.Items(0).SubItems(2).Text)
            ' Image indexes follow LogType: Warning 1, Information 2, Folder 3, File 4.
            Assert.Equal({1, 2, 3, 4}, Lines.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex))

            ' An empty line gets image 6 and pushes out "warning", which was the oldest; the count
            ' stays at 4.
            Log.AddEmptyLine()
            Assert.Equal(6, Lines.Items(3).ImageIndex)
            Assert.Equal("info", Lines.Items(0).SubItems(2).Text)

            Log.CleanScreen()
            Assert.Empty(Lines.Items)
        End Using
    End Sub

    Private Shared Function Rows(ParamArray Values() As String) As ListViewItem()
        ' The sort key is in column 1; column 0 is filler.
        Return Values.Select(Function(v) New ListViewItem({"x", v})).ToArray()
    End Function

    Private Shared Function Column(ByVal Items As ListViewItem()) As String()
        Return Items.Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub ListViewSortersOrderByTextNumberAndDateBothWays()
        Dim Items As ListViewItem() = Rows("b", "C", "a")
        Array.Sort(Items, New Controls.ListViewStringSort(1, SortOrder.Ascending))
        ' Comparison ignores case, so "C" sorts after "b".
        Assert.Equal({"a", "b", "C"}, Column(Items))
        Array.Sort(Items, New Controls.ListViewStringSort(1, SortOrder.Descending))
        Assert.Equal({"C", "b", "a"}, Column(Items))

        Items = Rows("10", "9", "100")
        Array.Sort(Items, New Controls.ListViewNumericSort(1, SortOrder.Ascending))
        ' Values are compared as numbers: 9 < 10 < 100. Text order would give "10", "100", "9".
        Assert.Equal({"9", "10", "100"}, Column(Items))
        Array.Sort(Items, New Controls.ListViewNumericSort(1, SortOrder.Descending))
        Assert.Equal({"100", "10", "9"}, Column(Items))

        Items = Rows("2/1/2020", "1/15/2021", "12/31/2019")
        Array.Sort(Items, New Controls.ListViewDateSort(1, SortOrder.Ascending))
        ' Values are compared as dates, not text: text order would put "1/15/2021" first.
        Assert.Equal({"12/31/2019", "2/1/2020", "1/15/2021"}, Column(Items))
        ' ListViewColumnSorter has its own nested SortOrder enum. In descending order it also
        ' yields the dates newest first.
        Array.Sort(Items, New Controls.ListViewColumnSorter(1, Controls.ListViewColumnSorter.SortOrder.Descending))
        Assert.Equal({"1/15/2021", "2/1/2020", "12/31/2019"}, Column(Items))
    End Sub

    <Fact>
    Public Sub TipHelpShowsItsTipAndAsksForMoreHelpOnIconClick()
        Using Host As New Form, Tip As New Controls.TipHelp
            Host.Controls.Add(Tip)
            Host.Show()
            ' Assert.Same below checks that the control keeps this very bitmap instance, not a
            ' copy.
            Dim Icon As New Bitmap(32, 32)
            Tip.SetTipText = "Pick the source folder"
            Tip.SetTipIcon = Icon
            Assert.Equal("Pick the source folder", Find(Of Label)(Tip, "TipText").Text)
            Assert.Same(Icon, Find(Of PictureBox)(Tip, "TipImage").Image)

            Dim Asked As Integer = 0
            AddHandler Tip.MoreHelpNeeded, Sub() Asked += 1
            ' Clicking the tip icon raises MoreHelpNeeded exactly once.
            Invoke(Find(Of PictureBox)(Tip, "TipImage"), "OnClick", EventArgs.Empty)
            Assert.Equal(1, Asked)
        End Using
    End Sub

    <Fact>
    Public Sub GroupBoxCollapsesAndExpandsBackToItsHeight()
        Using Host As New Form, Box As New Controls.CustomGroupBox With {.Height = 150, .MaximizedHeight = 150}
            Host.Controls.Add(Box)
            Host.Show()
            Dim States As New List(Of Controls.CustomGroupBox.GroupBoxState)
            AddHandler Box.GroupBoxSizeChanged, Sub(State) States.Add(State)
            Box.BoxExpanded = False
            ' A collapsed box is 27 pixels high, whatever height it had before.
            Assert.Equal(27, Box.Height)
            Box.BoxExpanded = True
            Assert.Equal(150, Box.Height)
            ' GroupBoxSizeChanged fires once for each change, carrying the new state.
            Assert.Equal("Collapsed,Expanded", String.Join(",", States))

            ' Without MaximizedHeight the box comes back to its own height.
            Box.MaximizedHeight = 0
            ' With MaximizedHeight at 0, expanding restores the height the box had before it
            ' collapsed, here 120.
            Box.Height = 120
            Box.BoxExpanded = False
            Box.BoxExpanded = True
            Assert.Equal(120, Box.Height)
        End Using
    End Sub
End Class
