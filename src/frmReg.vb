Imports System.Threading
''' <summary>
''' Activation dialog: the load handler shows a culture-specific contact message and the stored
''' serial, and the OK handler checks the typed key against that serial. On success it rewrites the
''' single licence record. The field co counts failed attempts across clicks, and the application
''' ends once it exceeds 2.
''' </summary>
Public Class frmReg
    Dim co As Integer
    Private Sub frmReg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Expired is read only to choose the wording of Label3. Cultures other than en-US, cs-CZ
        ' and ru-RU leave Label3 with its designer text.
        If Expired = True Then
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then Label3.Text = "Program's trial period is expired" & vbCrLf & "To receive activation key call us:  " & vbCrLf & vbCrLf & "Sample Street 1, Sample City" & vbCrLf & "Contoso Media Ltd." & vbCrLf & "tel. 555010001, 555010002" & vbCrLf & "e-mail: info@vendor.example" & vbCrLf & vbCrLf & "For online buying use this web-site:"
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then Label3.Text = "Doba po kterou je možno používat trial" & vbCrLf & " verze skončila. Pro získaní aktivačního  " & vbCrLf & "klíče se obraťte na nás :" & vbCrLf & vbCrLf & "Sample Street 1, Sample City" & vbCrLf & "Contoso Media Ltd." & vbCrLf & "tel. 555010001, 555010002" & vbCrLf & "email: info@vendor.example" & vbCrLf & vbCrLf & "Pro online nakup používejte tyto webové stránky:"
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then Label3.Text = "Период использования программы без активации завершен." & vbCrLf & "Для получения ключа активации обратитесь к нам:  " & vbCrLf & vbCrLf & "Contoso Media Ltd." & vbCrLf & "Sample Street 1, Sample City" & vbCrLf & "tel. 555010001, 555010002" & vbCrLf & "e-mail: info@vendor.example" & vbCrLf & vbCrLf & "Для покупки онлайн используйте следующий веб-сайт:"
        Else

            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then Label3.Text = "To get activation key call us:  " & vbCrLf & vbCrLf & "Sample Street 1, Sample City" & vbCrLf & "Contoso Media Ltd." & vbCrLf & "tel. 555010001, 555010002" & vbCrLf & "e-mail: info@vendor.example" & vbCrLf & vbCrLf & "For online buying use this web-site:"
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then Label3.Text = "Pro získaní aktivačního  " & vbCrLf & "klíče se obraťte na nás :" & vbCrLf & vbCrLf & "Sample Street 1, Sample City" & vbCrLf & "Contoso Media Ltd." & vbCrLf & "tel. 555010001, 555010002" & vbCrLf & "email: info@vendor.example" & vbCrLf & vbCrLf & "Pro online nakup používejte tyto webové stránky:"
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then Label3.Text = "Для получения ключа активации обратитесь к нам:  " & vbCrLf & vbCrLf & "Contoso Media Ltd." & vbCrLf & "Sample Street 1, Sample City" & vbCrLf & "tel. 555010001, 555010002" & vbCrLf & "e-mail: info@vendor.example" & vbCrLf & vbCrLf & "Для покупки онлайн используйте следующий веб-сайт:"

        End If

        ' Reads Srl from the first row of Lice, so the table must hold at least one row. Mode 2/3
        ' are the ADO dynamic cursor and optimistic lock values.
        Dim rs As New ADODB.Recordset
        cnOpen()
        rs.Open("SELECT*FROM Lice", cn, 2, 3)
        txtSerial.Text = rs("Srl").Value
        rs.Close()
        cn.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancelling sets SuccessReg to False and leaves co and the licence record untouched.
        SuccessReg = False
        Me.Close()

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim rs As New ADODB.Recordset
        Dim X1, X2 As String
        Dim Xs As String = ""
        Dim XsTrim As String
        Dim RandNo As Single
        Dim aa As Integer
        If txtReg.Text = "" Then
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then MessageBox.Show("Wrong activation key", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then MessageBox.Show("Chybný aktivační klič.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then MessageBox.Show("Неправильный ключ активации.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Each failure branch increments co. The third counted failure runs End, which
            ' terminates the whole application rather than just closing this form.
            co += 1
            If co > 2 Then End
            Exit Sub
        End If

        If Len(Trim(txtReg.Text)) < 19 Then
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then MessageBox.Show("Wrong activation key", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then MessageBox.Show("Chybný aktivační klič.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then MessageBox.Show("Неправильный ключ активации.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' A short key counts as two failures. For example, a first attempt that is too short
            ' raises co from 0 to 2, and any further failure then ends the program.
            co += 1
            co += 1
            If co > 2 Then End
            Exit Sub
        End If
        ' X1 is the key minus its last 12 characters, and X2 is serial characters 7 to 13. For a
        ' 19-character key, X1 is its first 7 characters.
        X1 = Microsoft.VisualBasic.Left(txtReg.Text, Len(txtReg.Text) - 12)
        X2 = Mid(txtSerial.Text, 7, 7)
        Try
            ' Val returns Double, so dividing by zero yields Infinity or NaN rather than throwing.
            ' The exception comes from converting that result, or any too-large ratio, to Integer
            ' (OverflowException). The conversion rounds to the nearest integer, with halves going
            ' to even. For example, 7.4 gives 7 and passes, while 7.5 gives 8 and fails.
            aa = Val(X1) / Val(X2)
        Catch ex As Exception
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then MessageBox.Show("Wrong activation key", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then MessageBox.Show("Chybný aktivační klič.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then MessageBox.Show("Неправильный ключ активации.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            co += 1
            If co > 2 Then End
            Exit Sub
        End Try
        If aa <> 7 Then
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then MessageBox.Show("Wrong activation key", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then MessageBox.Show("Chybný aktivační klič.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then MessageBox.Show("Неправильный ключ активации.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            co += 1
            If co > 2 Then End
            Exit Sub
        End If

        ' Builds a new 21-digit serial from random draws of 0 to 999. Draws under 100 produce
        ' fewer than 3 characters and are redrawn, so exactly seven 3-digit chunks are appended.
        ' This makes the Left call a no-op.
        Randomize()
Back:
        RandNo = Fix(Rnd() * 1000)
        XsTrim = Trim(RandNo)
        If Len(XsTrim) < 3 Then GoTo Back
        Xs = Xs & XsTrim
        If Len(Xs) < 21 Then GoTo Back
        Xs = Microsoft.VisualBasic.Left(Xs, 21)
        cnOpen()
        rs.Open("SELECT*FROM Lice", cn, 2, 3)
        ' Updates the row currently selected, which is the first one. Because Srl is replaced, the
        ' next validation against this record uses the new serial's digits, not the ones the user
        ' just matched.
        rs("Act").Value = txtReg.Text
        rs("Srl").Value = Xs
        rs("Reg").Value = "2135479017814532517"
        rs.Update()
        rs.Close()
        cn.Close()
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "en-US" Then MessageBox.Show("Thank you for registration!", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "cs-CZ" Then MessageBox.Show("Dekujeme za registrace! ", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString = "ru-RU" Then MessageBox.Show("Благодарим за регистрацию!", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' SuccessReg and Trial are shared state set only after the record update succeeds. If
        ' Update throws, neither is changed.
        SuccessReg = True
        Trial = 0
        Me.Close()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim browserPath, s As String
        ' Starts the browser at a fixed install path with the vendor site as its argument. Shell
        ' raises an error if that executable is not at this path.
        browserPath = "c:/program files/internet explorer/iexplore"
        s = browserPath & " http://www.vendor.example"
        Shell(s, AppWinStyle.NormalFocus)
    End Sub

End Class
