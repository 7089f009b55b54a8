''' <summary>
''' Modeless "処理中" notice shown while a large document is read (Form1.33/37/39); Label1 holds
''' the message.
''' </summary>
Public Class FormInfo

End Class
