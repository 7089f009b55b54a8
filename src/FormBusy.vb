''' <summary>
''' Modeless progress window shown through its default instance while PDF files are listed or
''' copied (Form1.PdfDropFamily.vb): Label1 names the work, Label2 the time taken, ProgressBar1 0 to 100.
''' </summary>
Public Class FormBusy

End Class
