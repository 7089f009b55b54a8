Imports WindowsApplication1

Public Class StartupTests
    <Fact>
    Public Sub StartsOnAnEmptyExeFolder()
        Dim f = TestApp.Start()
        Try
            For Each d In {"lst", "txt", "pdf", "Sys", "Backup"}
                Assert.True(Directory.Exists(TestApp.ExeDir & d), d)
            Next
            Assert.True(File.Exists(TestApp.ExeDir & "config.xml"))
            Dim menus = TestApp.Get(Function() f.MenuStrip1.Items.Cast(Of ToolStripItem).Where(Function(m) m.Visible).Select(Function(m) m.Text).ToList())
            Assert.Equal({"リスト", "設定", "オプション", "その他"}, menus)
            Assert.True(TestApp.Get(Function() f.Visible))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
    End Sub
End Class
