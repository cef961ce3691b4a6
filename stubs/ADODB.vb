' Stand-in for ADODB (ADO over the Jet engine), which can't run here. It keeps the members
' that ZalvoTia calls and stores the data in SQLite through Mono.Data.Sqlite.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenDynamic = 2
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

    Public Class Connection
        Friend Db As SqliteConnection

        ''' <summary>Opens the file named by the string's Data Source; fails as Jet does when it is missing.</summary>
        Public Sub Open(ByVal ConnectionString As String)
            Dim source As String = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
            source = source.Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(source) Then Throw New FileNotFoundException("Could not find file '" & source & "'.", source)
            Db = New SqliteConnection("Data Source=" & source)
            Db.Open()
        End Sub

        Public Sub Close()
            Db.Close()
        End Sub
    End Class

    Public Class Field
        Private ReadOnly row As Dictionary(Of String, Object)
        Private ReadOnly name, declaredType As String

        Friend Sub New(ByVal row As Dictionary(Of String, Object), ByVal name As String, ByVal declaredType As String)
            Me.row = row : Me.name = name : Me.declaredType = declaredType.ToUpperInvariant()
        End Sub

        ''' <summary>A value written is kept as its column's type: text as CStr gives it, integers as Long.</summary>
        Public Property Value() As Object
            Get
                Return row(name)
            End Get
            Set(ByVal v As Object)
                If v Is Nothing OrElse IsDBNull(v) Then
                    v = DBNull.Value
                ElseIf declaredType.Contains("INT") Then
                    v = CLng(v)
                ElseIf declaredType.Contains("CHAR") OrElse declaredType.Contains("TEXT") Then
                    v = CStr(v)
                End If
                row(name) = v
            End Set
        End Property
    End Class

    Public Class Recordset
        Private cn As Connection
        Private table As String
        Private ReadOnly columns As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly rows As New List(Of Dictionary(Of String, Object))
        Private original As Dictionary(Of String, Object)
        Private position As Integer
        Private isNew As Boolean

        ''' <summary>Runs the SQL unchanged on the connection and reads its rows.</summary>
        Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenDynamic, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockOptimistic)
            ' CursorType and LockType are ignored here and every row is read into memory at once,
            ' whereas in ADO these arguments choose the cursor and the locking.
            cn = ActiveConnection
            table = Regex.Match(Source, "FROM\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            columns.Clear() : rows.Clear()
            position = 0 : isNew = False
            Using cmd As New SqliteCommand(Source, cn.Db), reader As SqliteDataReader = cmd.ExecuteReader()
                For i As Integer = 0 To reader.FieldCount - 1
                    columns(reader.GetName(i)) = reader.GetDataTypeName(i)
                Next
                While reader.Read()
                    rows.Add(NewRow(reader))
                End While
            End Using
            Remember()
        End Sub

        Private Function NewRow(ByVal reader As SqliteDataReader) As Dictionary(Of String, Object)
            Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each column As String In columns.Keys
                row(column) = If(reader Is Nothing, DBNull.Value, reader(column))
            Next
            Return row
        End Function

        Private Sub Remember()
            If Not EOF Then original = New Dictionary(Of String, Object)(rows(position), StringComparer.OrdinalIgnoreCase)
        End Sub

        Public ReadOnly Property EOF() As Boolean
            Get
                Return position >= rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            position += 1
            isNew = False
            Remember()
        End Sub

        Default Public ReadOnly Property Fields(ByVal Name As String) As Field
            Get
                If EOF OrElse Not columns.ContainsKey(Name) Then Throw New ArgumentException("Item cannot be found: " & Name)
                Return New Field(rows(position), Name, columns(Name))
            End Get
        End Property

        Public Sub AddNew()
            rows.Add(NewRow(Nothing))
            position = rows.Count - 1
            isNew = True
        End Sub

        ''' <summary>Writes the current row back to the table the SQL reads, values as parameters.</summary>
        Public Sub Update()
            Dim row As Dictionary(Of String, Object) = rows(position)
            Using cmd As New SqliteCommand(cn.Db)
                Dim names As New List(Of String)
                For Each column As String In columns.Keys
                    If Not (isNew AndAlso IsDBNull(row(column))) Then names.Add(column)
                Next
                Dim sets As New List(Of String)
                Dim matches As New List(Of String)
                For i As Integer = 0 To names.Count - 1
                    cmd.Parameters.AddWithValue("@v" & i, row(names(i)))
                    sets.Add("""" & names(i) & """ = @v" & i)
                    If Not isNew Then
                        cmd.Parameters.AddWithValue("@o" & i, original(names(i)))
                        matches.Add("""" & names(i) & """ IS @o" & i)
                    End If
                Next
                If isNew Then
                    cmd.CommandText = "INSERT INTO """ & table & """ (""" & String.Join(""", """, names) & """) VALUES (@v" & String.Join(", @v", Enumerable.Range(0, names.Count)) & ")"
                Else
                    cmd.CommandText = "UPDATE """ & table & """ SET " & String.Join(", ", sets) & " WHERE " & String.Join(" AND ", matches)
                End If
                cmd.ExecuteNonQuery()
            End Using
            isNew = False
            Remember()
        End Sub

        Public Sub Close()
            ' Only the cached rows are cleared and the object stays usable (EOF turns true),
            ' whereas a closed ADO Recordset refuses further reads until it is opened again.
            rows.Clear()
        End Sub
    End Class

End Namespace
