Imports WindowsApplication1

Public Class StartupTests
    <Fact>
    Public Sub StartsOnAnEmptyExeFolder()
        ' With no data set, start-up has to create the folders and config.xml itself.
        Dim f = TestApp.Start()
        Try
            ' Passing d as the message names the folder that is missing.
            For Each d In {"lst", "txt", "pdf", "Sys", "Backup"}
                Assert.True(Directory.Exists(TestApp.ExeDir & d), d)
            Next
            Assert.True(File.Exists(TestApp.ExeDir & "config.xml"))
            Dim menus = TestApp.Get(Function() f.MenuStrip1.Items.Cast(Of ToolStripItem).Where(Function(m) m.Visible).Select(Function(m) m.Text).ToList())
            ' With no list loaded, only these four top-level menus are visible.
            Assert.Equal({"リスト", "設定", "オプション", "その他"}, menus)
            Assert.True(TestApp.Get(Function() f.Visible))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
        End Try
        ' A config.xml without a Version node is migrated, its backup kept beside it whatever
        ' folder the program is started from.
        Dim cfgSet = TestApp.DataDir & "old_config/"
        Directory.CreateDirectory(cfgSet)
        ' This minimal config has no Version node, which is what makes start-up migrate it.
        File.WriteAllText(cfgSet & "config.xml", "<?xml version=""1.0""?><GAZ></GAZ>")
        Dim cwd = Directory.GetCurrentDirectory()
        ' The current directory is moved to the temp folder, so the backup is found only if it is
        ' written beside config.xml in ExeDir.
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Try
            TestApp.Start("old_config")
            Assert.True(File.Exists(TestApp.ExeDir & "config.bak"))
            Assert.Empty(TestApp.Messages)
        Finally
            TestApp.Close()
            Directory.SetCurrentDirectory(cwd)
            Directory.Delete(cfgSet, True)
            ' config.bak is removed so later tests that share ExeDir do not find it.
            File.Delete(TestApp.ExeDir & "config.bak")
        End Try
    End Sub
End Class
