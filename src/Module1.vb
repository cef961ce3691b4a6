' Shares one database connection and the licensing flags across the forms; cnOpen opens it on the
' database file beside the executable.
Imports ADODB
Module Module1
    Public cn As New ADODB.Connection
    Public Expired As Boolean = True
    Public TrialTimes As Integer
    Public SuccessReg As Boolean
    Public Sub cnOpen()
        Dim s As String
        s = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\zalvotia.dld;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        Try
            cn.Open(s)
        Catch ex As Exception
            ' Any failure to open is shown and then ends the program.
            MsgBox(ex.ToString)
            End
        End Try
    End Sub

    Public Trial As Integer
    Public ExpireDate As Date

End Module
