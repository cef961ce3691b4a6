' Fills a tree of countries and their TV channels from the database and plays the selected
' channel's URL in wmp1. On load, CheckLice first counts distinct days of use in the Lice row. It
' then combines that count with registry values under the current user's Software\Microsoft\RGG
' key to decide between trial and registered state, and only after that is the tree filled. Every
' database routine opens the shared connection through cnOpen and closes it before returning, so
' each can run again later. Menu handlers let the user register, and back up or restore the
' database file, with the tree reloaded after a restore.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports ADODB

Public Class frmTV
    ''' <summary>
    ''' Licensing runs before the tree is filled, and CheckLice may end the program through End
    ''' before any channel is loaded.
    ''' </summary>
    Private Sub frmTV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

CheckLice()

        tree1_fill()

    End Sub
   
    ''' <summary>
    ''' Decides the license state from the Lice row's Reg value and day count plus registry values
    ''' RGG1 and RGG2, then sets the title and menus, shows the registration form, or ends the
    ''' program when registration is refused.
    ''' </summary>
    Private Sub CheckLice()

        Dim rs As New ADODB.Recordset
        Dim Srl, SrlX As String
        Dim sng As Single
        Call cnOpen()

        ' Only the current first row of the table is read or changed below.
        rs.Open("SELECT*FROM Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = True Then

            ' On first run a serial is built from random three-digit chunks: Rnd 0.4731 gives 473
            ' and is kept, while 0.05 gives 50 and is retried, so seven chunks make exactly 21
            ' digits.
            Srl = ""
            Randomize()
repeat:
            sng = Fix(Rnd() * 1000)
            SrlX = Trim(sng)
            If Len(SrlX) < 3 Then GoTo repeat
            Srl = Srl & SrlX

            If Len(Srl) < 21 Then GoTo repeat

            ' Seeds the row with Times 0 and today's date.
            rs.AddNew()
            rs.Fields("Srl").Value = Srl
            rs.Fields("Act").Value = "0"
            rs.Fields("reg").Value = "1532147517"
            rs.Fields("Times").Value = 0
            rs.Fields("Date").Value = Date.Now.ToShortDateString
            rs.Update()
            rs.Close()
            ' cn must be closed before cnOpen opens it again, and reopening the recordset
            ' positions it on the new row.
            cn.Close()
            cnOpen()
            rs.Open("SELECT*FROM Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        End If

        ' Any Reg value other than this one is treated as unregistered and goes through the trial
        ' count.
        If CStr(rs.Fields("Reg").Value) <> "2135479017814532517" Then

            ' Times counts distinct days of use: it grows by one only when the stored date differs
            ' from today's, so several runs in one day count once.
            If CStr(rs.Fields("Date").Value) <> CStr(Today) Then
                rs.Fields("Times").Value = CInt(rs.Fields("Times").Value) + 1
                rs.Fields("Date").Value = Today
                rs.Update()
                rs.Close()
                cn.Close()
            Else
                rs.Close()
                cn.Close()
            End If


            cnOpen()
            rs.Open("SELECT*FROM Lice", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' The count is read back after reopening, so TrialTimes reflects the update just
            ' saved.
            TrialTimes = CInt(rs.Fields("Times").Value)
            cn.Close()
            ' Past five days of use the trial is marked expired with RGG1 = 2 and the registration
            ' form is the only way to continue, since refusing ends the program.
            If TrialTimes > 5 Then

                SetRegTrialExpired()
                Dim RegForm As New frmReg
                RegForm.ShowDialog()
                If SuccessReg = True Then
                    AddRegRegistered()
                    Me.Text = "ZalvoTia, registered"
                    mnuRegister.Visible = False
                    mnuDatabase.Visible = True
                    Me.Show()
                    Exit Sub
                Else
                    End
                End If

            Else

                ' RGG1 picks the trial path: 1 means the trial is already recorded, 0 (key missing
                ' or unreadable) starts it, and 2 means it was marked expired; CheckRegTrial is
                ' read again for each test.
                If CheckRegTrial() = 1 Then
                    ' Days left are 5 minus the count, so Times 3 shows 2, and counts 0 to 5 give
                    ' 5 down to 0.
                    Me.Text = "ZalvoTia, trial version, expired in " & 5 - TrialTimes & " days"
                    Exit Sub
                ElseIf CheckRegTrial() = 0 Then
                    AddRegTrial()
                    Me.Text = "ZalvoTia, trial version, expired in " & 5 - TrialTimes & " days"
                    Exit Sub
                ElseIf CheckRegTrial() = 2 Then
                    Dim RegForm As New frmReg
                    RegForm.ShowDialog()
                    If SuccessReg = True Then
                        AddRegRegistered()
                        Me.Text = "ZalvoTia, registered"
                        mnuRegister.Visible = False
                        mnuDatabase.Visible = True
                        Me.Show()
                        Exit Sub
                    Else
                        End
                    End If
                End If

            End If

        Else
            ' A registered Reg value needs only the connection closed before the shared registered
            ' setup below.
            cn.Close()

        End If

        ' Reached only for a registered Reg value, since every trial path exits or ends before
        ' here.
        Me.Text = "ZalvoTia, registered"
        mnuRegister.Visible = False
        mnuDatabase.Visible = True
        Me.Show()

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch: one root per country in name order, each holding its
    ''' channels in name order, with IDs kept in node Name for later lookup.
    ''' </summary>
    Private Sub tree1_fill()
        tree1.Nodes.Clear()
        tree1.ImageList = Me.ImageList1

        Dim rs As New ADODB.Recordset
        Dim sSQL As String


        Call cnOpen()

        sSQL = "SELECT*FROM Countries ORDER BY CountryName"
        rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False

            Dim node As New TreeNode
            node.Name = rs.Fields("CountryID").Value
            node.Text = rs.Fields("CountryName").Value
            node.ImageIndex = 0
            node.SelectedImageIndex = 1

            ' The channel query runs on the same open connection while the country recordset stays
            ' open, and rs2 is closed before the next country.
            Dim rs2 As New ADODB.Recordset
            Dim SSQL2 As String
            ' Val turns the stored ID string back into a number for the SQL, so Name "12" yields
            ' CountryID=12.
            SSQL2 = "SELECT*FROM tv WHERE CountryID=" & Val(node.Name) & " ORDER BY TvName"
            rs2.Open(SSQL2, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While rs2.EOF = False

                Dim node2 As New TreeNode
                node2.Name = rs2.Fields("TvID").Value
                node2.Text = rs2.Fields("TvName").Value
                node2.ImageIndex = 2
                node2.SelectedImageIndex = 2
                node.Nodes.Add(node2)

                rs2.MoveNext()
            Loop
            rs2.Close()


            ' Countries with no channels are still added, as empty roots.
            tree1.Nodes.Add(node)

            rs.MoveNext()

        Loop

        rs.Close()
        cn.Close()

    End Sub

    Private Sub tree1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tree1.AfterSelect

        ' Country nodes, with or without channels, only expand and never start playback.
        If tree1.SelectedNode.Level = 0 Then Exit Sub

        Dim rs As New ADODB.Recordset
        Dim sSQL As String

        Call cnOpen()
        ' The channel's TvID comes from the node Name set in tree1_fill.
        sSQL = "SELECT*FROM tv WHERE TvID=" & Val(tree1.SelectedNode.Name)
        rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            ' autoStart is set before URL so assigning the URL starts playback at once, while a
            ' missing row leaves the player unchanged.
            wmp1.settings.autoStart = True
            wmp1.URL = rs.Fields("TvURL").Value
        End If

        rs.Close()
        cn.Close()

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frm As New frmAbout
        frm.ShowDialog()

    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
       

        Expired = False

        ' After frmReg closes, this form reads the module flag SuccessReg; on success RGG2 is
        ' written and the registered menus are shown, while otherwise the trial state stays as it
        ' was.
        Dim RegForm As New frmReg
        RegForm.ShowDialog()
        If SuccessReg = True Then

            AddRegRegistered()
            Me.Text = "ZalvoTia, registered"
            mnuRegister.Visible = False
            mnuDatabase.Visible = True
       
        End If

    End Sub

    ''' <summary>
    ''' Copies the live database file to the chosen path, and Cancel leaves nothing copied.
    ''' </summary>
    Private Sub mnuBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackup.Click

        Dim filename As String
        SaveFileDialog1.FileName = "zalvotia.dld"
        SaveFileDialog1.Filter = "Database files (*.dld)|*.dld"

        Dim result As DialogResult

        result = SaveFileDialog1.ShowDialog()
        If result = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        filename = SaveFileDialog1.FileName


        FileCopy(Application.StartupPath & "\zalvotia.dld", filename)

    End Sub

    Private Sub mnuRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestore.Click

        Dim filename As String
        Dim result As DialogResult
        ofd1.Filter = "Database files (*.dld)|*.dld"
        ofd1.FileName = "zalvotia.dld"

        result = ofd1.ShowDialog()
        If result = Windows.Forms.DialogResult.Cancel Then Exit Sub
        filename = ofd1.FileName
        If filename = "" Then Exit Sub

        ' The confirmation is asked in Czech or Russian under those UI cultures, else in English.
        If Threading.Thread.CurrentThread.CurrentUICulture.ToString <> "cs-CZ" And Threading.Thread.CurrentThread.CurrentUICulture.ToString <> "ru-RU" Then
            result = MessageBox.Show("Are you sure to copy '" & filename & "' to '" & Application.StartupPath & "\zalvotia.dld'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then
            result = MessageBox.Show("Určitě chcete zkopírovat  '" & filename & "' do '" & Application.StartupPath & "\zalvotia.dld'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        If Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then
            result = MessageBox.Show("Хотите скопировать  '" & filename & "' в '" & Application.StartupPath & "\zalvotia.dld'?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If

        ' Exactly one of the three culture tests above matches, so result holds the confirmation's
        ' answer here rather than the file dialog's.
        If result = Windows.Forms.DialogResult.No Then Exit Sub

        ' This overwrites the live database, and the list is reloaded from it.
        FileCopy(filename, Application.StartupPath & "\zalvotia.dld")
        tree1_fill()


    End Sub



#Region "check registration"
    ''' <summary>
    ''' Maps registry value RGG1 to 1 or 2; a missing key makes OpenSubKey return Nothing, the
    ''' chained call throws, and the Catch gives 0, while any other value falls through to the
    ''' default 0.
    ''' </summary>
    Public Function CheckRegTrial() As Integer
        Dim Key As String
        Try
            Key = Registry.CurrentUser.OpenSubKey( _
            "Software").OpenSubKey( _
            "Microsoft").OpenSubKey( _
            "RGG").GetValue("RGG1").ToString()

            If Key = "1" Then Return 1
            If Key = "2" Then Return 2

        Catch ex As Exception

            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Creates the RGG key under a writable Microsoft key, then reopens it writable to store RGG1 =
    ''' 1 as the first trial mark.
    ''' </summary>
    Private Sub AddRegTrial()


        Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft", True).CreateSubKey("RGG")

        Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RGG", True).SetValue("RGG1", 1)

    End Sub
    ''' <summary>
    ''' Relies on the RGG key already existing, as AddRegTrial creates it.
    ''' </summary>
    Private Sub SetRegTrialExpired()
        Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RGG", True).SetValue("RGG1", 2)
    End Sub


    ''' <summary>
    ''' Same lookup as CheckRegTrial but for RGG2: 1 when it reads "1", otherwise 0.
    ''' </summary>
    Public Function CheckRegRegistered() As Integer
        Dim Key As String
        Try
            Key = Registry.CurrentUser.OpenSubKey( _
            "Software").OpenSubKey( _
            "Microsoft").OpenSubKey( _
            "RGG").GetValue("RGG2").ToString()

            If Key = "1" Then Return 1


        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Marks registration with RGG2 = 1, and like SetRegTrialExpired it relies on RGG already
    ''' existing.
    ''' </summary>
    Private Sub AddRegRegistered()
        Registry.CurrentUser.OpenSubKey("Software").OpenSubKey("Microsoft").OpenSubKey("RGG", True).SetValue("RGG2", 1)
    End Sub

#End Region

End Class
