''' <summary>
''' Modeless "処理中" notice shown while a large document is read (Form1.SgmlToText, Form1.XmlToText, Form1.GxmlToText); Label1 holds
''' the message.
''' </summary>
Public Class FormInfo

End Class
