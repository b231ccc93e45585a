' Stand-in for the host library soldaro.services, which can't be had: the SQL session (SQL Server is
' stood in for by MariaDB in MSSQL mode), SQL text helpers, plug-in lookup and text helpers.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports MySqlConnector

Namespace soldaro.services

    Public Class LoginInfo
        Public ReadOnly Property Login As String
        Public Sub New(login As String)
            Me.Login = login
        End Sub
    End Class

    ''' <summary>
    ''' The host's SQL session. Every call opens a pooled connection to database dbo with
    ''' sql_mode MSSQL and NO_BACKSLASH_ESCAPES, so [bracketed] names work and \ is a plain
    ''' character, as in T-SQL. Calls never throw: LastException is Nothing after a success and
    ''' holds the exception after a failure.
    ''' </summary>
    Public Class Session
        ''' <summary>Setting SOLDARO_DB, else the MariaDB on this machine that stubs/db prepares.</summary>
        Public Shared ReadOnly ConnectionString As String =
            If(Environment.GetEnvironmentVariable("SOLDARO_DB"), "Server=localhost;Database=dbo;User ID=soldaro;Password=soldaro")

        Public ReadOnly Property CurrentLogin As LoginInfo
        Public Property LastException As Exception

        Public Sub New(login As String)
            CurrentLogin = New LoginInfo(login)
        End Sub

        Friend Shared Function Open() As MySqlConnection
            Dim c As New MySqlConnection(ConnectionString)
            c.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode='MSSQL,NO_BACKSLASH_ESCAPES'", c)
                cmd.ExecuteNonQuery()
            End Using
            Return c
        End Function

        ''' <summary>
        ''' The one translation from the module's T-SQL to what MariaDB lacks:
        ''' "exec NAME ARGS" becomes "CALL NAME(ARGS)"; "[col] += v" becomes "[col] = [col] + v";
        ''' a line starting with INSERT, DELETE or UPDATE, and SELECT @@IDENTITY, start a new
        ''' statement, as T-SQL allows without a ";".
        ''' </summary>
        Public Shared Function Translate(sql As String) As String
            sql = Regex.Replace(sql, "^\s*exec\s+(\w+)\s*(.*?)\s*$", "CALL $1($2)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            sql = Regex.Replace(sql, "(\[\w+\]|\b\w+)\s*\+=", "$1 = $1 +")
            sql = Regex.Replace(sql, "(\r?\n)(?=[ \t]*(insert|delete|update)\b)", ";$1", RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "\s+(select\s+@@identity\b)", ";$1", RegexOptions.IgnoreCase)
        End Function

        Private Function Run(Of T)(sql As String, values() As Object, work As Func(Of MySqlCommand, T)) As T
            LastException = Nothing
            Try
                Using c As MySqlConnection = Open(), cmd As New MySqlCommand(sql, c)
                    AddValues(cmd, values)
                    Return work(cmd)
                End Using
            Catch ex As Exception
                LastException = ex
                Return Nothing
            End Try
        End Function

        Private Shared Sub AddValues(cmd As MySqlCommand, values() As Object)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
        End Sub

        Public Function Execute(sql As String, Optional wait As Boolean = False, Optional connection As SqlClient.SqlConnection = Nothing) As Integer
            Return Run(Translate(sql), {}, Function(cmd) cmd.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar(sql As String, Optional wait As Boolean = False, Optional connection As SqlClient.SqlConnection = Nothing) As Object
            Return Run(Translate(sql), {}, Function(cmd) cmd.ExecuteScalar())
        End Function

        Public Function ExecuteReader(sql As String, Optional wait As Boolean = False, Optional connection As SqlClient.SqlConnection = Nothing) As SessionReader
            Return Query(Translate(sql))
        End Function

        ''' <summary>The stand-ins' own queries: values go in as @p0, @p1 and so on.</summary>
        Friend Function Query(sql As String, ParamArray values() As Object) As SessionReader
            LastException = Nothing
            Dim c As MySqlConnection = Nothing
            Try
                c = Open()
                Dim cmd As New MySqlCommand(sql, c)
                AddValues(cmd, values)
                Return New SessionReader(cmd.ExecuteReader(CommandBehavior.CloseConnection))
            Catch ex As Exception
                LastException = ex
                c?.Dispose()
                Return New SessionReader(Nothing)
            End Try
        End Function

        Friend Function Scalar(sql As String, ParamArray values() As Object) As Object
            Return Run(sql, values, Function(cmd) cmd.ExecuteScalar())
        End Function
    End Class

    ''' <summary>Rows of a query; a failed query reads as empty.</summary>
    Public Class SessionReader
        Private ReadOnly c_reader As MySqlDataReader

        Friend Sub New(reader As MySqlDataReader)
            c_reader = reader
        End Sub

        Public Function Read() As Boolean
            Return c_reader IsNot Nothing AndAlso c_reader.Read()
        End Function

        ''' <summary>The column's value, DBNull for NULL.</summary>
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return c_reader(name)
            End Get
        End Property

        Public Sub Close()
            c_reader?.Close()
        End Sub
    End Class

    Public Class Plugin
        ''' <summary>One instance of each concrete subclass of the type in the loaded assemblies, keyed by its ID as text.</summary>
        Public Shared Function GetPluginsByType(type As Type) As Collection
            Dim found As New List(Of Object)
            For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim types() As Type
                Try
                    types = a.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray
                End Try
                For Each t As Type In types
                    If t.IsClass AndAlso Not t.IsAbstract AndAlso type.IsAssignableFrom(t) AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                        found.Add(Activator.CreateInstance(t))
                    End If
                Next
            Next
            Dim res As New Collection
            For Each p As Object In found.OrderBy(Function(o) o.ID)
                res.Add(p, CStr(p.ID))
            Next
            Return res
        End Function
    End Class

    Public Module mdlSQL
        ''' <summary>"WHERE c1 AND c2" of the non-empty conditions, "" when there are none.</summary>
        Public Function GetFilter(conditions() As String) As String
            Dim used() As String = conditions.Where(Function(c) Not String.IsNullOrEmpty(c)).ToArray
            Return If(used.Length = 0, "", "WHERE " & String.Join(" AND ", used))
        End Function

        ''' <summary>Every word of the text must be LIKE '%word%' in one of the comma-separated fields.</summary>
        Public Function GetSearchConditionByMultyField(text As String, fields As String) As String
            Dim words = text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Return "(" & String.Join(" AND ", words.Select(
                Function(w) "(" & String.Join(" OR ", fields.Split(","c).Select(
                    Function(f) f.Trim & " LIKE " & SQL.classSQLCollection.Literal("%" & w & "%"))) & ")")) & ")"
        End Function
    End Module

    Public Module TextServices
        ''' <summary>The host's text helpers: a menu to cut, copy, paste and select all.</summary>
        Public Sub AddTextServices(box As TextBoxBase)
            Dim menu As New ContextMenuStrip
            menu.Items.Add("Вырезать", Nothing, Sub() box.Cut())
            menu.Items.Add("Копировать", Nothing, Sub() box.Copy())
            menu.Items.Add("Вставить", Nothing, Sub() box.Paste())
            menu.Items.Add("Выделить всё", Nothing, Sub() box.SelectAll())
            box.ContextMenuStrip = menu
        End Sub
    End Module
End Namespace

Namespace soldaro.services.SQL
    ''' <summary>Names and values that become the text of an INSERT or UPDATE.</summary>
    Public Class classSQLCollection
        Private ReadOnly c_items As New List(Of KeyValuePair(Of String, String))

        ''' <summary>With asIs the value is written as it is, an SQL expression; else as a literal.</summary>
        Public Sub Add(name As String, value As Object, Optional asIs As Boolean = False)
            c_items.Add(New KeyValuePair(Of String, String)(name, If(asIs, CStr(value), Literal(value))))
        End Sub

        ''' <summary>" (names) VALUES (literals)"</summary>
        Public Function InsertData() As String
            Return String.Format(" ({0}) VALUES ({1})", String.Join(", ", c_items.Select(Function(i) i.Key)), String.Join(", ", c_items.Select(Function(i) i.Value)))
        End Function

        ''' <summary>" SET name = literal, …"</summary>
        Public Function UpdateData() As String
            Return " SET " & String.Join(", ", c_items.Select(Function(i) i.Key & " = " & i.Value))
        End Function

        ''' <summary>Text N'…' with quotes doubled; dates 'yyyy-MM-dd HH:mm:ss', Date.MinValue and Nothing NULL; numbers invariant.</summary>
        Public Shared Function Literal(value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return "NULL"
            Select Case True
                Case TypeOf value Is Date
                    If CDate(value) = Date.MinValue Then Return "NULL"
                    Return "'" & CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
                Case TypeOf value Is String
                    Return "N'" & CStr(value).Replace("'", "''") & "'"
                Case TypeOf value Is Guid
                    Return "'" & value.ToString() & "'"
                Case TypeOf value Is Boolean
                    Return If(CBool(value), "1", "0")
                Case Else
                    Return Convert.ToString(value, CultureInfo.InvariantCulture)
            End Select
        End Function
    End Class
End Namespace
