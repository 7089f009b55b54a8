' Writes the form's keyword highlight settings to an XML file. It loads a default XML template and
' fills its fixed nodes from the form-level fields: the eight search keywords, their back and font
' colors, the two erase keywords, and the highlight method and limits. It then saves the document
' to the given path.
Option Explicit On
Imports System.Windows.Forms
Imports System.IO
Imports System
Imports Microsoft.Win32
Imports System.Xml


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' An upper bound of 7 gives eight slots, indexed 0 to 7, matching the Item0 to Item7 nodes and
    ''' the BColor and FColor nodes.
    ''' </summary>
    Dim sTxtKW_Word(7) As String                 'Key Words for Searching (Search, delete)
    Dim sTxtKW_BColor(7) As Color                'Back Colors of the Key Words
    Dim sTxtKW_FColor(7) As Color                'Font Colors of the Key Words
    ''' <summary>
    ''' An upper bound of 1 gives two entries, matching Erase0 and Erase1.
    ''' </summary>
    Dim sTxtKE_Word(1) As String                 'Key Words for Erasing

    Public iTxt_ModeHighlight As Integer 'Highlight Method
    Public iLimitHighLightN As Integer 'Number of Characters to highlight
    Public iLimitHighLightF As Integer 'File size to highlight

    'Save HighLight Setting to File
    Private Sub subCntr_SaveHighLight(ByVal sFileSave As String)

        ' The template must already contain every node written below, because SelectSingleNode
        ' returns Nothing for a missing path and setting InnerText would then throw outside the
        ' Try.
        Dim sData As String = fSet_SetupDefaultData(2)           'Default data
        Dim xml As New XmlDocument
        xml.LoadXml(sData)

        xml.SelectSingleNode("/GAZ/Form/Version").InnerText = F_SoftVersion()
        Dim it As Integer
        For it = 0 To 7
            xml.SelectSingleNode("/GAZ/Text/HighLight/Item" & it.ToString).InnerText = sTxtKW_Word(it)
        Next

        For it = 0 To 1
            xml.SelectSingleNode("/GAZ/Text/HighLight/Erase" & it.ToString).InnerText = sTxtKE_Word(it)
        Next

        'Back Color
        For it = 0 To 7
            ' Each color is stored as three decimal byte values from 0 to 255, and alpha is not
            ' written.
            xml.SelectSingleNode("/GAZ/Text/HighLight/BColor" & it.ToString & "/R").InnerText = sTxtKW_BColor(it).R.ToString
            xml.SelectSingleNode("/GAZ/Text/HighLight/BColor" & it.ToString & "/G").InnerText = sTxtKW_BColor(it).G.ToString
            xml.SelectSingleNode("/GAZ/Text/HighLight/BColor" & it.ToString & "/B").InnerText = sTxtKW_BColor(it).B.ToString
        Next

        'Font Color
        For it = 0 To 7
            xml.SelectSingleNode("/GAZ/Text/HighLight/FColor" & it.ToString & "/R").InnerText = sTxtKW_FColor(it).R.ToString
            xml.SelectSingleNode("/GAZ/Text/HighLight/FColor" & it.ToString & "/G").InnerText = sTxtKW_FColor(it).G.ToString
            xml.SelectSingleNode("/GAZ/Text/HighLight/FColor" & it.ToString & "/B").InnerText = sTxtKW_FColor(it).B.ToString
        Next

        xml.SelectSingleNode("/GAZ/Text/HighLight/Method").InnerText = CStr(iTxt_ModeHighlight)
        xml.SelectSingleNode("/GAZ/Text/HighLight/LimitN").InnerText = CStr(iLimitHighLightN)
        xml.SelectSingleNode("/GAZ/Text/HighLight/LimitF").InnerText = CStr(iLimitHighLightF)
        Try
            ' Only a failed save is caught; the user sees a message and nothing is rethrown.
            xml.Save(sFileSave)
        Catch ex As Exception
            MsgBox("ハイライト設定ができません")
        End Try
    End Sub

End Class
