Imports System.IO

''' <summary>On the trial-state window: play a channel, About, Backup and Restore.</summary>
Public Class MainWindowTests

    <Fact> Public Sub ChannelHandsItsAddressToPlayerAndCountryStartsNothing()
        Harness.FreshDatabase()
        ' Hungary gets no channels, so the tree gains a country node with no children.
        Harness.Sql("INSERT INTO Countries (CountryName) VALUES (@p0)", "Hungary")
        Using tv As frmTV = Harness.OpenWindow()
            Dim country As TreeNode = tv.tree1.Nodes(1)
            ' Selecting a node that has no channel under it must leave the player's URL empty.
            tv.tree1.SelectedNode = tv.tree1.Nodes(2)
            Assert.Equal("", tv.wmp1.URL)
            tv.tree1.SelectedNode = country
            Assert.Equal("", tv.wmp1.URL)
            tv.tree1.SelectedNode = country.Nodes(0)
            ' A channel node hands the player the TvURL stored under its name and turns autoStart
            ' on, so playback starts without a further call.
            Assert.Equal(Harness.Sql("SELECT TvURL FROM tv WHERE TvName = @p0", country.Nodes(0).Text), tv.wmp1.URL)
            Assert.True(tv.wmp1.settings.autoStart)
        End Using
    End Sub

    <Fact> Public Sub AboutShowsLogoAndNameAndOkCloses()
        Harness.FreshDatabase()
        Using tv As frmTV = Harness.OpenWindow()
            Dim about As frmAbout = Nothing
            Harness.Answer(AddressOf tv.mnuAbout.PerformClick,
                           Sub(f)
                               about = CType(f, frmAbout)
                               Assert.NotNull(about.picLogo.Image)
                               Assert.Contains("ZalvoTia", about.lblName.Text)
                               about.btnOk.PerformClick()
                           End Sub)
            ' OK closes the form, so it is no longer visible once Answer returns.
            Assert.False(about.Visible)
        End Using
    End Sub

    <Fact> Public Sub BackupCopiesLiveDatabaseAndCancelCopiesNothing()
        Harness.FreshDatabase()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Using tv As frmTV = Harness.OpenWindow()
            ' In the trial state the Database menu stays hidden; the test clicks Backup from code.
            Assert.False(tv.mnuDatabase.Visible)
            Harness.Answer(AddressOf tv.mnuBackup.PerformClick,
                           Sub(f)
                               ' The save dialog starts with the database's own file name.
                               Assert.Equal("zalvotia.dld", tv.SaveFileDialog1.FileName)
                               Harness.Choose(tv.SaveFileDialog1, Path.Combine(folder, "backup.dld"))
                           End Sub)
            ' The backup must match the live file byte for byte.
            Assert.Equal(File.ReadAllBytes(Harness.DatabasePath), File.ReadAllBytes(Path.Combine(folder, "backup.dld")))
            ' Cancelling, which is a Nothing path, must write nothing, so the folder keeps only
            ' backup.dld.
            Harness.Answer(AddressOf tv.mnuBackup.PerformClick, Sub(f) Harness.Choose(tv.SaveFileDialog1, Nothing))
            Assert.Single(Directory.GetFiles(folder))
        End Using
    End Sub

    <Fact> Public Sub RestoreCopiesChosenFileOnlyOnYes()
        Harness.FreshDatabase()
        Dim chosen As String = Path.GetTempFileName()
        ' The chosen file is a copy of a fresh database; the live one is then rebuilt and changed
        ' so that a restore shows in its bytes.
        File.Copy(Harness.DatabasePath, chosen, True)
        Harness.FreshDatabase()
        Harness.Sql("UPDATE Countries SET CountryName = @p0", "Changed")
        Using tv As frmTV = Harness.OpenWindow()
            Dim before() As Byte = File.ReadAllBytes(Harness.DatabasePath)
            ' No must leave the live file as it was, while Yes must replace it with the chosen
            ' file's bytes.
            For Each reply As DialogResult In {DialogResult.No, DialogResult.Yes}
                Dim message As String = Nothing
                ' Each click opens the open dialog and then a confirmation box, which is given
                ' this round's reply.
                Harness.Answer(AddressOf tv.mnuRestore.PerformClick,
                               Sub(f) Harness.Choose(tv.ofd1, chosen),
                               Sub(box)
                                   message = Harness.MessageText(box)
                                   box.DialogResult = reply
                               End Sub)
                Assert.StartsWith("Are you sure to copy '" & chosen & "'", message)
                Assert.Equal(If(reply = DialogResult.Yes, File.ReadAllBytes(chosen), before), File.ReadAllBytes(Harness.DatabasePath))
            Next
        End Using
    End Sub

End Class
