Imports System.Threading
Imports WindowsApplication1

''' <summary>
''' Runs the program's own forms for the tests: one UI thread with a message loop for the whole
''' run, the exe folder (the folder the program takes from My.Application) laid anew for each
''' start, and the message boxes the program shows closed and recorded.
''' </summary>
Public Module TestApp
    Private ReadOnly oReady As New ManualResetEvent(False)
    Private oMarshal As Control
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The button a message box is answered with (OK/Yes when Nothing: its first one).</summary>
    Public Answer As String = Nothing

    Public ReadOnly Property ExeDir As String
        Get
            Return WindowsApplication1.My.MyProject.Application.Info.DirectoryPath & "/"
        End Get
    End Property

    Public ReadOnly Property DataDir As String
        Get
            Return Path.Combine(ExeDir, "data") & "/"
        End Get
    End Property

    Private Sub UiLoop()
        oMarshal = New Control
        oMarshal.CreateControl()
        Dim watchdog As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler watchdog.Tick, AddressOf CloseMessageBoxes
        watchdog.Start()
        oReady.Set()
        Application.Run()
    End Sub

    ''' <summary>Records and answers each message box that is open (Mono shows them as forms).</summary>
    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name.Contains("MessageBox") AndAlso f.Visible Then
                Dim texts = f.Controls.Cast(Of Control).Where(Function(c) Not TypeOf c Is Button).Select(Function(c) c.Text)
                SyncLock Messages
                    Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Messages.Add(String.Join(" ", texts) & " " & f.Text & If(fi Is Nothing, "", " [" & CStr(fi.GetValue(f)) & "]"))
                End SyncLock
                Dim buttons = f.Controls.OfType(Of Button)().ToList()
                Dim b = buttons.FirstOrDefault(Function(x) Answer IsNot Nothing AndAlso x.Text.Contains(Answer))
                If b Is Nothing Then b = buttons.OrderBy(Function(x) x.Left).FirstOrDefault()
                If b IsNot Nothing Then b.PerformClick() Else f.Close()
            End If
        Next
    End Sub

    ''' <summary>Runs the action on the UI thread and waits for it; its exception is thrown here.</summary>
    Public Sub Run(action As Action)
        If oMarshal Is Nothing Then
            Dim t As New Thread(AddressOf UiLoop) With {.IsBackground = True}
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            oReady.WaitOne()
        End If
        Dim failure As Exception = Nothing
        oMarshal.Invoke(New MethodInvoker(Sub()
                                              Try
                                                  action()
                                              Catch ex As Exception
                                                  failure = ex
                                              End Try
                                          End Sub))
        If failure IsNot Nothing Then Throw New Exception("on the UI thread: " & failure.Message, failure)
    End Sub

    Public Function [Get](Of T)(f As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = f())
        Return result
    End Function

    ''' <summary>Lets the UI thread handle what is queued (events, idle handlers, timers).</summary>
    Public Sub Pump(Optional milliseconds As Integer = 300)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Run(Sub() Application.DoEvents())
            Thread.Sleep(20)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>
    ''' Empties the exe folder of what the program keeps there, copies data\&lt;dataSet&gt; into it,
    ''' and starts Form1 through its default instance as My.Application does (Load, then Shown).
    ''' </summary>
    Public Function Start(Optional dataSet As String = Nothing) As Form1
        Close()
        For Each d In {"lst", "txt", "pdf", "Sys", "Backup", "FamilyData", "help"}
            If Directory.Exists(ExeDir & d) Then Directory.Delete(ExeDir & d, True)
        Next
        If File.Exists(ExeDir & "config.xml") Then File.Delete(ExeDir & "config.xml")
        If dataSet IsNot Nothing Then CopyDir(DataDir & dataSet, ExeDir)
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        Answer = Nothing
        Run(Sub() WindowsApplication1.My.MyProject.Forms.Form1.Show())
        Pump(500)
        Return Form1
    End Function

    Public ReadOnly Property Form1 As Form1
        Get
            Return [Get](Function() WindowsApplication1.My.MyProject.Forms.Form1)
        End Get
    End Property

    ''' <summary>Closes Form1 as the user does (Closing saves), and drops the default instance.</summary>
    Public Sub Close()
        If oMarshal Is Nothing Then Return
        Run(Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not TypeOf f Is Form1 Then f.Hide()
                Next
                Dim forms = WindowsApplication1.My.MyProject.Forms
                If forms.m_Form1 IsNot Nothing AndAlso Not forms.m_Form1.IsDisposed Then forms.m_Form1.Close()
                forms.Form1 = Nothing
            End Sub)
        Pump(100)
    End Sub

    Public Sub CopyDir(src As String, dst As String)
        For Each f In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Dim target = Path.Combine(dst, f.Substring(src.Length).TrimStart("/"c))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target, True)
        Next
    End Sub

    ''' <summary>
    ''' Hands each visible modal form (Mono shows the common dialogs as forms) to answer until it
    ''' returns True for one it has answered.
    ''' </summary>
    Public Sub AnswerNextDialog(answer As Func(Of Form, Boolean))
        Run(Sub()
                Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       t.Stop()
                                       For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If d.Visible AndAlso d.Modal AndAlso answer(d) Then Exit Sub
                                       Next
                                       t.Start()
                                   End Sub
                t.Start()
            End Sub)
    End Sub

    ''' <summary>Answers the next file dialog with the path (Mono's dialog: its editable combo box and OK).</summary>
    Public Sub AnswerFileDialog(path As String)
        AnswerNextDialog(Function(d)
                             If d.AcceptButton Is Nothing Then Return False
                             Dim all As New List(Of Control)
                             Dim walk As Action(Of Control) = Sub(c)
                                                                  all.Add(c)
                                                                  For Each k As Control In c.Controls : walk(k) : Next
                                                              End Sub
                             walk(d)
                             all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                             d.AcceptButton.PerformClick()
                             Return True
                         End Function)
    End Sub
End Module
