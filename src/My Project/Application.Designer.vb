Option Strict On
Option Explicit On


Namespace My

    'メモ: このファイルは自動生成されました。直接変更しないでください。変更を行うには、
    ' またはこのファイルでビルド エラーが発生した場合は、プロジェクト デザイナーに移動し
    ' (プロジェクト プロパティに移動するか、ソリューション エクスプローラーでマイ プロジェクト ノードを
    ' ダブルクリックします)、[アプリケーション] タブで変更を行ってください。
    '
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.Form1
        End Sub
    End Class
End Namespace
