#Region "Imports"

Imports System.Xml.XPath
Imports Microsoft.Win32
Imports Profiles_Namespace.Profiles


#End Region

Partial Public Class ConfigurationUI
    Inherits System.Windows.Forms.UserControl

End Class
