' Part of the main window that holds its menu item fields and the startup path setup. On load it
' lets only one copy of the program run. It then builds every data folder path from the
' executable's folder and keeps them in shared variables. Before deciding on the Backup folder, it
' makes sure the Sys folder exists. Two helpers read the product version from the running
' assembly's file, and one of them also keeps it in INFO_VERSION.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting

Imports System.Security.Cryptography
Imports Microsoft.Win32

Imports System.Reflection
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring these menu items WithEvents lets Handles clauses in other parts of this partial
    ''' class attach to their events; the designer part creates the actual objects.
    ''' </summary>
    Friend WithEvents Font9_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font10_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font11_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font12_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font13_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font14_ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspHighlight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspMarking As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspJump As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspNet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspXchg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspEJgoo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspEJAlk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorCopy As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuT_CopyAll_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_請求の範囲ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_詳細な説明ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_解決しようとする課題ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_実施の形態ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_効果ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_図面の簡単な説明ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuT_補正書ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_DspAllCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FilterハイライトOnOff_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorフィルタハイライト As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemFilterハイライトOnOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSortMode登録優先 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSortMode特許優先 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_拡張子TRVファイル保存_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuA_拡張子TRVファイル読込_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparatorSort As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 要否項目チェックToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コード項目チェックToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFilter列アイテム As ToolStripMenuItem
    ''' <summary>
    ''' Holds the executable folder with a trailing backslash; every data folder below is this text
    ''' plus a subfolder name and a backslash.
    ''' </summary>
    Public sDir_Default As String
    ''' <summary>
    ''' Stays unset until F_GetVersion runs; F_SoftVersion never writes it.
    ''' </summary>
    Public INFO_VERSION As String

    ''' <summary>
    ''' The steps run in a fixed order: the single-instance check, then the folder paths, then
    ''' marker setup, then the Sys and Backup folders.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '複数起動を禁止する
        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess().ProcessName).Length > 1 Then
            ' GetProcessesByName also counts this process, so a count of 2 means a copy is already
            ' running; the warning is shown and End stops the program at once, so none of the path
            ' setup below runs.
            MsgBox("TRViewerは現在表示中ですので、" & vbCrLf _
                    & "表示中TRViewerをご利用ください。", MsgBoxStyle.Exclamation Or vbMsgBoxSetForeground)
            End
        End If
        ' All data folders sit under the folder of the executable, not the working directory.
        ' Mono gives "/x/y": after the root the folder is joined with "\" as on Windows, so the "\"
        ' cuts below hold (files are found through MONO_IOMAP=all, and "/x\y" is still a file Uri).
        sCurDir = Mid(My.Application.Info.DirectoryPath, 1, 1) & Replace(Mid(My.Application.Info.DirectoryPath, 2), "/", "\") '実行ファイル名所在のあるディレクトリ
        ' sCurDir has no trailing separator, so one is added here; for example "C:\Tools" gives
        ' "C:\Tools\", and the pdf folder becomes "C:\Tools\pdf\".
        sGazDirPar = sCurDir & "\"
        sDir_Default = sGazDirPar
        sGazDirPar = sDir_Default
        ' Each subfolder path ends in a backslash, so callers can append a file name directly.
        sGazDirPdf = sDir_Default & "pdf\"                '特許庁（extractGazedirより渡す画像データセットディレクトリ
        sGazDirTxt = sDir_Default & "txt\"                '特許庁（extractGazedirより渡す）整形済テキストデータセットディレクトリ
        sGazDirLst = sDir_Default & "lst\"                '目次登録テキストデータセットディレクトリ
        sGazDirSys = sDir_Default & "Sys\"                '起動時初期値ディレクトリ
        sGazDirBak = sDir_Default & "Backup\"           ' TRViewerバックアップディレクト
        sGazDirFam = sDir_Default & "FamilyData\"

        ' This runs only after all folder variables are set.
        Form7Marker.subForm7_Init(Me)
        ' Sys is created first, so the _HdCheck.txt path handed to i_CheckHd lies inside an
        ' existing folder.
        If Not System.IO.Directory.Exists(sGazDirSys) Then System.IO.Directory.CreateDirectory(sGazDirSys)
        iDrvRewriteType = CInt(i_CheckHd(sGazDirSys & "_HdCheck.txt"))
        ' The Backup folder is created only when i_CheckHd returns 0, which is kept in
        ' iDrvRewriteType; any other value leaves the folder absent if it did not already exist.
        If iDrvRewriteType = 0 Then
            If Not System.IO.Directory.Exists(sGazDirBak) Then
                System.IO.Directory.CreateDirectory(sGazDirBak)
            End If
        End If
    End Sub

    Public Sub subCntr_DelFileRecovery()
    End Sub

    ''' <summary>
    ''' Reads ProductVersion from the version resource of the file the executing assembly was loaded
    ''' from, stores it in INFO_VERSION and returns it, so later reads of the field need no file
    ''' access.
    ''' </summary>
    Private Function F_GetVersion() As String
        Dim verInfo As System.Diagnostics.FileVersionInfo
        Dim execFile As String
        execFile = System.Reflection.Assembly.GetExecutingAssembly().Location
        verInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(execFile)
        INFO_VERSION = verInfo.ProductVersion
        F_GetVersion = INFO_VERSION
    End Function

    ''' <summary>
    ''' Reads the same ProductVersion value as F_GetVersion but only returns it, leaving
    ''' INFO_VERSION untouched.
    ''' </summary>
    Private Function F_SoftVersion() As String
        Dim verInfo As System.Diagnostics.FileVersionInfo
        Dim execFile As String
        execFile = System.Reflection.Assembly.GetExecutingAssembly().Location
        verInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(execFile)
        F_SoftVersion = verInfo.ProductVersion
    End Function


End Class
