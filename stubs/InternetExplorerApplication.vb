'--------------------------------------------------------------------------------------------
' Stand-in for Internet Explorer's automation object (COM ProgId "InternetExplorer.Application",
' Windows only). The family 詳細 menu (Form1.PdfDropFamily.vb, subFam_MenuViewAll_Select) makes it with
' CreateObject("InternetExplorer.application") and uses only Visible and Navigate(path).
' Here Navigate shows the page the plainest way: a window titled with the page's path that
' holds the file's text. No browser is rebuilt.
'--------------------------------------------------------------------------------------------
Imports System.Runtime.InteropServices

<ProgId("InternetExplorer.Application")>
Public Class InternetExplorerApplication
    Private fPage As Form
    Private bVisible As Boolean

    Public Property Visible As Boolean
        Get
            Return bVisible
        End Get
        Set(ByVal value As Boolean)
            bVisible = value
            If fPage IsNot Nothing Then fPage.Visible = value
        End Set
    End Property

    Public Sub Navigate(ByVal sPath As String)
        Dim txt As New TextBox

        txt.Multiline = True
        txt.ReadOnly = True
        txt.ScrollBars = ScrollBars.Both
        txt.Dock = DockStyle.Fill
        txt.Text = System.IO.File.ReadAllText(sPath)

        If fPage Is Nothing Then fPage = New Form With {.Width = 700, .Height = 500}
        fPage.Controls.Clear()
        fPage.Controls.Add(txt)
        fPage.Text = sPath
        If bVisible Then fPage.Show()
    End Sub
End Class
