Imports Microsoft.Win32
Imports System.Reflection

''' <summary>The trial count, its expiry, the channel list, registration, buying online and a database that can't be opened.</summary>
Public Class LicenceTests

    <Fact> Public Sub FirstStartAddsTrialRowAndListsChannels()
        Harness.FreshDatabase()
        ' The first start runs in a child with a new HOME, so its Mono registry has no RGG key
        ' yet; ends:=False because the window is closed by Using and the child must return with
        ' exit code 2.
        Harness.RunChild(AddressOf FirstStart, Harness.NewHome(), ends:=False)
    End Sub

    Public Shared Sub FirstStart()
        Using tv As frmTV = Harness.OpenWindow()
            ' A new trial row has Times 0, and the title counts the days left down from 5.
            Assert.Equal("ZalvoTia, trial version, expired in 5 days", tv.Text)
            Assert.Equal(1L, Harness.Sql("SELECT COUNT(*) FROM Lice"))
            ' The serial must be exactly 21 digits, and the date is compared as CStr(Today) gives
            ' it under the child's locale, the same conversion the program stores.
            Assert.Matches("^[0-9]{21}$", CStr(Harness.Sql("SELECT Srl FROM Lice WHERE Times = 0 AND Date = @p0", CStr(Today))))
            ' A started trial leaves RGG1 = 1; the expiry test relies on it becoming 2.
            Assert.Equal("1", Registry.CurrentUser.OpenSubKey("Software\Microsoft\RGG").GetValue("RGG1").ToString())
            ' Flattening the tree into "Country: channel, channel" strings lets one comparison
            ' check both levels and their order.
            Dim tree = tv.tree1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & ": " & String.Join(", ", n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text)))
            Assert.Equal({"Austria: Alpen TV, Wien Eins", "Czech Republic: Brno Music, Ceska Sport, Praha News", "Slovakia: Markiza Sample, TV Tatry"}, tree)
        End Using
    End Sub

    <Fact> Public Sub OnlyALaterDayCountsAnotherTrialDay()
        Harness.FreshDatabase()
        ' The first open adds the trial row dated today; opening again on the same day must leave
        ' Times at 0.
        Harness.OpenWindow().Dispose()
        Using tv As frmTV = Harness.OpenWindow()
            Assert.Equal(0L, Harness.Sql("SELECT Times FROM Lice"))
        End Using
        ' Dating the row one day back makes the next start count another day: Times goes from 0 to
        ' 1, and 5 − 1 gives the 4 days in the title.
        Harness.Sql("UPDATE Lice SET Date = @p0", CStr(Today.AddDays(-1)))
        Using tv As frmTV = Harness.OpenWindow()
            Assert.Equal(1L, Harness.Sql("SELECT Times FROM Lice"))
            Assert.Equal("ZalvoTia, trial version, expired in 4 days", tv.Text)
        End Using
    End Sub

    <Fact> Public Sub ExpiredTrialAsksForRegistrationAtEveryStartAndCancelEnds()
        Dim home As String = Harness.NewHome()
        Harness.FreshDatabase()
        ' This first run in the shared HOME creates the trial row and the registry key that the
        ' later runs read.
        Harness.RunChild(AddressOf FirstStart, home, ends:=False)
        ' Times = 5 with yesterday's date makes the next start find the trial expired.
        Harness.Sql("UPDATE Lice SET Times = 5, Date = @p0", CStr(Today.AddDays(-1)))
        ' Cancelling frmReg ends the process by End, so the child exits with 0 or 255 instead of
        ' returning.
        Assert.Contains("Program's trial period is expired", Harness.RunChild(AddressOf StartAndCancelRegistration, home, ends:=True))
        ' RGG1 = 2 keeps the dialog coming even with a new database on a later start.
        Harness.FreshDatabase()
        Assert.Contains("Program's trial period is expired", Harness.RunChild(AddressOf StartAndCancelRegistration, home, ends:=True))
    End Sub

    Public Shared Sub StartAndCancelRegistration()
        ' The modal frmReg opens from the window's Load, so it is answered while OpenWindow is
        ' still running; Label3 is printed for the parent to check.
        Harness.Answer(AddressOf Harness.OpenWindow,
                       Sub(reg)
                           Console.WriteLine(CType(reg, frmReg).Label3.Text)
                           CType(reg, frmReg).btnCancel.PerformClick()
                       End Sub)
    End Sub

    <Fact> Public Sub RegisterShowsSerialAndRejectsWrongKeyAndCancelKeepsTrial()
        Harness.FreshDatabase()
        Using tv As frmTV = Harness.OpenWindow()
            Dim message As String = Nothing
            ' Three dialogs open in turn: frmReg, the wrong-key message box, then frmReg again,
            ' which Cancel closes.
            Harness.Answer(AddressOf tv.mnuRegister.PerformClick,
                           Sub(f)
                               Dim reg = CType(f, frmReg)
                               ' The serial shown must be the one stored in Lice.
                               Assert.Equal(Harness.Sql("SELECT Srl FROM Lice"), reg.txtSerial.Text)
                               Assert.StartsWith("To get activation key call us:", reg.Label3.Text)
                               reg.txtReg.Text = "1234567890123456789"
                               reg.btnOk.PerformClick()
                           End Sub,
                           Sub(box)
                               message = Harness.MessageText(box)
                               box.DialogResult = DialogResult.OK
                           End Sub,
                           Sub(reg) CType(reg, frmReg).btnCancel.PerformClick())
            ' After the rejected key and Cancel, the title, the hidden Database menu and Reg show
            ' the trial is unchanged.
            Assert.Equal("Wrong activation key", message)
            Assert.Equal("ZalvoTia, trial version, expired in 5 days", tv.Text)
            Assert.False(tv.mnuDatabase.Visible)
            Assert.Equal("1532147517", Harness.Sql("SELECT Reg FROM Lice"))
        End Using
    End Sub

    <Fact> Public Sub ShortKeyCountsTwoTriesAndThirdTryEnds()
        Harness.FreshDatabase()
        ' Under a Czech LANG the messages are in Czech; after the two wrong keys the child must
        ' end by End, so ends:=True.
        Dim output As String = Harness.RunChild(AddressOf TwoWrongKeys, Harness.NewHome(), ends:=True, lang:="cs_CZ.UTF-8")
        ' Splitting on the message and taking one off the piece count gives how often it was
        ' printed: two messages give three pieces, so 2.
        Assert.Equal(2, output.Split({"Chybný aktivační klič."}, StringSplitOptions.None).Length - 1)
    End Sub

    Public Shared Sub TwoWrongKeys()
        Using tv As frmTV = Harness.OpenWindow()
            ' A three-digit key and an empty one are each followed by the error box they raise.
            Harness.Answer(AddressOf tv.mnuRegister.PerformClick, EnterKey("123"), AddressOf PrintMessage, EnterKey(""), AddressOf PrintMessage)
        End Using
    End Sub

    Private Shared Function EnterKey(ByVal key As String) As Action(Of Form)
        Return Sub(reg)
                   CType(reg, frmReg).txtReg.Text = key
                   CType(reg, frmReg).btnOk.PerformClick()
               End Sub
    End Function

    Private Shared Sub PrintMessage(ByVal box As Form)
        Console.WriteLine(Harness.MessageText(box))
        box.DialogResult = DialogResult.OK
    End Sub

    <Fact> Public Sub BuyOnlineOpensVendorSiteInInternetExplorer()
        Harness.FreshDatabase()
        ' The iexplore program run here prints its arguments, so the child's output shows the
        ' address that frmReg handed to Shell.
        Assert.Contains("iexplore http://www.vendor.example", Harness.RunChild(AddressOf ClickVendorLink, Harness.NewHome(), ends:=False))
    End Sub

    Public Shared Sub ClickVendorLink()
        Using tv As frmTV = Harness.OpenWindow()
            Harness.Answer(AddressOf tv.mnuRegister.PerformClick,
                           Sub(f)
                               Dim link As LinkLabel = CType(f, frmReg).LinkLabel1
                               ' LinkLabel has no public way to click a link, so its protected
                               ' OnLinkClicked is invoked by reflection with the first link,
                               ' raising LinkClicked as a user's click would.
                               GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                               CType(f, frmReg).btnCancel.PerformClick()
                           End Sub)
        End Using
    End Sub

    <Fact> Public Sub MissingDatabaseShowsErrorAndEnds()
        IO.File.Delete(Harness.DatabasePath)
        ' With zalvotia.dld deleted, opening the connection fails; the error box must name the
        ' file, and the program then ends.
        Assert.Contains("zalvotia.dld", Harness.RunChild(AddressOf StartAndReadError, Harness.NewHome(), ends:=True))
    End Sub

    Public Shared Sub StartAndReadError()
        ' Load raises a single modal message box, and its text is printed for the parent.
        Harness.Answer(AddressOf Harness.OpenWindow, AddressOf PrintMessage)
    End Sub

End Class
