' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider (Mono's OleDb throws, and its
' finalizer then ends the process). Declared in source, so it wins over the framework's types.
' Only the members the data layer calls. It reads the connection string and hands on to:
'   Access  (Data Source=x.mdb)              -> SQLite through Mono.Data.Sqlite (the stand-in's .mdb is
'            an SQLite file; a Jet database password is kept in its one-row table MSysPassword)
'   Excel   (Extended Properties="Excel 8.0;") -> the workbook read by ExcelDataReader (Excel.XlsFile in
'            stubs/Excel.vb), first row as column names; SELECT * FROM [Sheet$]
'   Text    (Extended Properties="Text;...")   -> the files in the Data Source folder, laid out by the
'            first matching [file] section of schema.ini; SELECT and INSERT INTO [file]
Option Strict Off
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' OleDbCommand.ExecuteNonQuery, OleDbDataAdapter.Fill and OleDbDataAdapter.Update all hand
    ''' their SQL text and parameter collection to the connection's Query or Execute, and those
    ''' methods pick the back end from the connection string's Extended Properties on every call.
    ''' The adapter opens a closed connection only for the length of one Fill or Update and leaves
    ''' an open one open. The connection keeps an SQLite handle only for Access, so Excel and text
    ''' statements reread their file on each call. A schema.ini section, or else the file's header
    ''' line, gives the text columns and their types.
    ''' </summary>
    Public Enum OleDbType
        [Integer] = 3
        [Double] = 5
        [Boolean] = 11
        [Char] = 129
        DBDate = 133
        VarChar = 200
    End Enum

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbParameter
        Public ParameterName As String, OleDbType As OleDbType, Size As Integer, SourceColumn As String
        ''' <summary>
        ''' A new parameter's Value starts as DBNull here, while the real OleDbParameter starts with
        ''' Nothing; Coerce turns both into DBNull, so binding gives the same result either way.
        ''' </summary>
        Public Value As Object = DBNull.Value
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.Generic.List(Of OleDbParameter)
        Public Overloads Function Add(name As String, type As OleDbType, size As Integer, sourceColumn As String) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = name, .OleDbType = type, .Size = size, .SourceColumn = sourceColumn}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String = ""
        Private db As SqliteConnection          ' Access, while open
        Private isOpen As Boolean
        Private Const PasswordTable As String = "MSysPassword"

        ' Key=value pairs; a value may be in double quotes (Extended Properties="Excel 8.0;").
        Friend Shared Function Parse(cs As String) As Collections.Generic.Dictionary(Of String, String)
            Dim d As New Collections.Generic.Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each m As Match In Regex.Matches(cs, "\s*([^=;]+?)\s*=\s*(""[^""]*""|[^;]*)")
                d(m.Groups(1).Value) = m.Groups(2).Value.Trim().Trim(""""c)
            Next
            Return d
        End Function

        ' The code joins paths with "\"; the SQLite library (native) does not see MONO_IOMAP.
        Friend Shared Function LocalPath(p As String) As String
            If Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
            Return p
        End Function

        Friend Function Setting(key As String) As String
            Dim v As String = Nothing
            Parse(ConnectionString).TryGetValue(key, v)
            Return If(v, "")
        End Function

        Friend ReadOnly Property DataSource As String
            Get
                Return LocalPath(Setting("Data Source"))
            End Get
        End Property

        Friend ReadOnly Property Kind As String   ' "excel", "text" or "access"
            Get
                Dim ext As String = Setting("Extended Properties").ToLower
                If ext.StartsWith("excel") Then Return "excel"
                If ext.StartsWith("text") Then Return "text"
                Return "access"
            End Get
        End Property

        Friend ReadOnly Property IsOpened As Boolean
            Get
                Return isOpen
            End Get
        End Property

        ' Access: refuses a file that is not an SQLite database, and a password that does not
        ' match the one kept in the file, with Jet's message (it starts the program's prompt).
        Public Sub Open()
            If isOpen Then Throw New InvalidOperationException("The connection is already Open.")
            Dim src As String = DataSource
            If Kind = "text" Then
                If Not Directory.Exists(src) Then Throw New IOException("'" & src & "' is not a valid path.")
            ElseIf Not File.Exists(src) Then
                Throw New FileNotFoundException("Could not find file '" & src & "'.")
            ElseIf Kind = "access" Then
                Dim c As New SqliteConnection("Data Source=" & src & ";FailIfMissing=True")
                Try
                    c.Open()
                    Dim stored As String = ""
                    If SqlValue(c, "SELECT count(*) FROM sqlite_master WHERE name='" & PasswordTable & "'") > 0 Then
                        stored = Convert.ToString(SqlValue(c, "SELECT pwd FROM " & PasswordTable))
                    End If
                    If stored <> "" AndAlso stored <> Setting("Jet OLEDB:Database Password") Then
                        Throw New InvalidOperationException("Not a valid password.")
                    End If
                Catch
                    c.Dispose()
                    Throw
                End Try
                db = c
            End If
            isOpen = True
        End Sub

        Private Shared Function SqlValue(c As SqliteConnection, sql As String) As Object
            Using cmd As New SqliteCommand(sql, c)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ' The stand-in's new empty .mdb (ADOX.Catalog.Create): an SQLite file, with the database
        ' password, if one is given, in the one-row table MSysPassword.
        Friend Shared Sub CreateDatabase(file As String, password As String)
            If IO.File.Exists(file) Then Throw New IOException("Database already exists.")
            SqliteConnection.CreateFile(file)
            Using c As New SqliteConnection("Data Source=" & file)
                c.Open()
                SqlValue(c, "PRAGMA application_id = 1246057524")   ' "JET4"; writes the SQLite header
                If password <> "" Then
                    SqlValue(c, "CREATE TABLE " & PasswordTable & " (pwd TEXT)")
                    Using cmd As New SqliteCommand("INSERT INTO " & PasswordTable & " VALUES (@p)", c)
                        cmd.Parameters.AddWithValue("@p", password)
                        cmd.ExecuteNonQuery()
                    End Using
                End If
            End Using
        End Sub

        Public Sub Close()
            If db IsNot Nothing Then db.Dispose()
            db = Nothing
            isOpen = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Private Sub RequireOpen()
            If Not isOpen Then Throw New InvalidOperationException("The connection's current state is closed.")
        End Sub

        ' Tables: TABLE_NAME, TABLE_TYPE. Columns: TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION (Int64).
        ' Restrictions are {catalog, schema, table, type-or-column}, as Jet takes them.
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            RequireOpen()
            If Kind <> "access" Then Throw New NotSupportedException("Schema rowsets are given for Access databases only.")
            Dim r(3) As String
            If restrictions IsNot Nothing Then
                For i As Integer = 0 To Math.Min(3, restrictions.Length - 1)
                    If restrictions(i) IsNot Nothing Then r(i) = CStr(restrictions(i))
                Next
            End If
            Dim names As New DataTable
            Using a As New SqliteDataAdapter("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%' ORDER BY name", db)
                a.Fill(names)
            End Using
            Dim t As New DataTable(If(schema = OleDbSchemaGuid.Columns, "Columns", "Tables"))
            ' Only these columns exist here; the real Jet Tables and Columns rowsets also carry
            ' TABLE_CATALOG, TABLE_SCHEMA, DESCRIPTION and more, so reading any of those fails
            ' only in this stub.
            t.Columns.Add("TABLE_NAME", GetType(String))
            If schema = OleDbSchemaGuid.Tables Then
                t.Columns.Add("TABLE_TYPE", GetType(String))
                For Each n As DataRow In names.Rows
                    Dim type As String = If(CStr(n(0)).StartsWith("MSys", StringComparison.OrdinalIgnoreCase), "SYSTEM TABLE", "TABLE")
                    If (r(2) Is Nothing OrElse r(2) = CStr(n(0))) AndAlso (r(3) Is Nothing OrElse r(3) = type) Then t.Rows.Add(n(0), type)
                Next
            ElseIf schema = OleDbSchemaGuid.Columns Then
                t.Columns.Add("COLUMN_NAME", GetType(String))
                t.Columns.Add("ORDINAL_POSITION", GetType(Long))
                For Each n As DataRow In names.Rows
                    If r(2) IsNot Nothing AndAlso Not String.Equals(r(2), CStr(n(0)), StringComparison.OrdinalIgnoreCase) Then Continue For
                    Dim cols As New DataTable
                    Using a As New SqliteDataAdapter("PRAGMA table_info([" & CStr(n(0)) & "])", db)
                        a.Fill(cols)
                    End Using
                    For Each c As DataRow In cols.Rows
                        If r(3) Is Nothing OrElse r(3) = CStr(c("name")) Then t.Rows.Add(n(0), c("name"), CLng(c("cid")) + 1)
                    Next
                Next
            Else
                Throw New NotSupportedException("Schema " & schema.ToString & " is not given by the stand-in.")
            End If
            Return t
        End Function

        ' ---- statements, run for OleDbCommand and OleDbDataAdapter ----

        Friend Function Query(sql As String, ps As OleDbParameterCollection) As DataTable
            RequireOpen()
            Select Case Kind
                Case "access"
                    ' Column types follow the declared Jet types (SQLite itself may hand back an
                    ' Int64 from a NUMBER column).
                    Dim t As New DataTable
                    Using cmd As SqliteCommand = SqliteCommandFor(sql, ps), rd As SqliteDataReader = cmd.ExecuteReader()
                        For i As Integer = 0 To rd.FieldCount - 1
                            t.Columns.Add(rd.GetName(i), If(JetType(rd.GetDataTypeName(i)), rd.GetFieldType(i)))
                        Next
                        While rd.Read()
                            Dim row As DataRow = t.NewRow
                            For i As Integer = 0 To rd.FieldCount - 1
                                If Not rd.IsDBNull(i) Then row(i) = Convert.ChangeType(rd.GetValue(i), t.Columns(i).DataType, CultureInfo.InvariantCulture)
                            Next
                            t.Rows.Add(row)
                        End While
                    End Using
                    Return t
                Case Else
                    Dim m As Match = Regex.Match(sql, "^\s*SELECT\s+(.+?)\s+FROM\s+\[?(.+?)\]?\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                    If Not m.Success Then Throw New NotSupportedException("The " & Kind & " stand-in runs only SELECT <columns> FROM [table]: " & sql)
                    Dim whole As DataTable
                    If Kind = "excel" Then whole = ReadSheet(m.Groups(2).Value) Else whole = ReadTextTable(m.Groups(2).Value)
                    Return Project(whole, m.Groups(1).Value)
            End Select
        End Function

        Friend Function Execute(sql As String, ps As OleDbParameterCollection) As Integer
            RequireOpen()
            Select Case Kind
                Case "access"
                    ' Jet's COUNTER type is an auto-numbered Long: INTEGER PRIMARY KEY does that in SQLite.
                    If Regex.IsMatch(sql, "^\s*(CREATE|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase) Then
                        sql = Regex.Replace(sql, "(?<=\S\s+)COUNTER(?=\s*(PRIMARY\b|,|\)))", "INTEGER", RegexOptions.IgnoreCase)
                        ' Jet adds several columns in one ALTER TABLE ... ADD COLUMN a T, b T;
                        ' SQLite adds one per statement.
                        Dim add As Match = Regex.Match(sql, "^(\s*ALTER\s+TABLE\s+.+?\s+ADD\s+COLUMN\s+)(.+,.+)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                        If add.Success Then
                            For Each col As String In Regex.Split(add.Groups(2).Value, ",(?![^(]*\))")
                                Execute(add.Groups(1).Value & col.Trim, ps)
                            Next
                            Return 0
                        End If
                    End If
                    Using cmd As SqliteCommand = SqliteCommandFor(sql, ps)
                        Return cmd.ExecuteNonQuery()
                    End Using
                Case "text"
                    Return InsertText(sql, ps)
                Case Else
                    Throw New NotSupportedException("The Excel stand-in is read only.")
            End Select
        End Function

        ' Jet's type of a declared column type; Nothing leaves it to SQLite.
        Private Shared Function JetType(declared As String) As Type
            Select Case Regex.Replace(If(declared, ""), "\(.*$", "").Trim.ToUpper
                Case "TEXT", "CHAR", "VARCHAR", "MEMO", "LONGTEXT", "STRING" : Return GetType(String)
                Case "NUMBER", "DOUBLE", "FLOAT", "REAL", "NUMERIC", "DECIMAL", "CURRENCY", "MONEY", "SINGLE" : Return GetType(Double)
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT" : Return GetType(Integer)
                Case "SHORT", "SMALLINT" : Return GetType(Short)
                Case "BYTE" : Return GetType(Byte)
                Case "YESNO", "BIT", "BOOLEAN", "LOGICAL" : Return GetType(Boolean)
                Case "DATETIME", "DATE", "TIME" : Return GetType(DateTime)
                Case Else : Return Nothing
            End Select
        End Function

        ' Parameters are bound by name (@name), as SQLite does.
        Private Function SqliteCommandFor(sql As String, ps As OleDbParameterCollection) As SqliteCommand
            ' The real OleDb provider ignores ParameterName and binds parameters by position to
            ' the ? markers in the order they were added; here each is matched by name, so a
            ' collection whose order differs from the statement's order binds differently from the
            ' real one.
            Dim cmd As New SqliteCommand(sql, db)
            If ps IsNot Nothing Then
                For Each p As OleDbParameter In ps
                    cmd.Parameters.AddWithValue(p.ParameterName, Coerce(p))
                Next
            End If
            Return cmd
        End Function

        Private Shared Function Coerce(p As OleDbParameter) As Object
            Dim v As Object = p.Value
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Select Case p.OleDbType
                Case OleDbType.Double : Return CDbl(v)
                Case OleDbType.Integer : Return CInt(v)
                Case OleDbType.Boolean : Return CBool(v)
                Case OleDbType.DBDate : Return CDate(v)
                Case Else : Return CStr(v)
            End Select
        End Function

        ' SELECT * or SELECT a, [b]: the columns in that order; an unknown name fails as in Jet.
        Private Shared Function Project(t As DataTable, list As String) As DataTable
            If list.Trim = "*" Then Return t
            Dim names As New Collections.Generic.List(Of String)
            For Each n As String In list.Split(","c)
                names.Add(n.Trim.Trim("["c, "]"c))
            Next
            For Each n As String In names
                If Not t.Columns.Contains(n) Then Throw New InvalidOperationException("No value given for one or more required parameters.")
            Next
            Return t.DefaultView.ToTable(False, names.ToArray)
        End Function

        ' ---- Excel ----

        Private Function ReadSheet(table As String) As DataTable
            Dim name As String = table.TrimEnd("$"c)
            For Each sheet As DataTable In Global.Excel.XlsFile.Read(DataSource).Tables
                If String.Equals(sheet.TableName, name, StringComparison.OrdinalIgnoreCase) Then Return SheetAsTable(sheet)
            Next
            Throw New InvalidOperationException("The Microsoft Jet database engine could not find the object '" & table & "'.")
        End Function

        ' Row 1 gives the column names (Jet's HDR=Yes; a blank one becomes F<n>). A column whose
        ' cells are all numbers, all booleans or all dates gets that type; any other is text.
        Private Shared Function SheetAsTable(sheet As DataTable) As DataTable
            Dim t As New DataTable(sheet.TableName)
            If sheet.Rows.Count = 0 Then Return t
            For c As Integer = 0 To sheet.Columns.Count - 1
                Dim type As Type = Nothing
                For r As Integer = 1 To sheet.Rows.Count - 1
                    Dim v As Object = sheet.Rows(r)(c)
                    If IsDBNull(v) Then Continue For
                    Dim vt As Type = If(TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Long, GetType(Double), v.GetType)
                    If type Is Nothing Then type = vt Else If type IsNot vt Then type = GetType(String)
                Next
                Dim name As String = CStr(If(IsDBNull(sheet.Rows(0)(c)), "", sheet.Rows(0)(c))).Trim
                If name = "" OrElse t.Columns.Contains(name) Then name = "F" & (c + 1)
                t.Columns.Add(name, If(type, GetType(String)))
            Next
            For r As Integer = 1 To sheet.Rows.Count - 1
                t.Rows.Add(sheet.Rows(r).ItemArray)
            Next
            Return t
        End Function

        ' ---- Text ----

        Private Class TextLayout
            Public Header As Boolean, Delimiter As Char = ","c, Digits As Integer = 2, Names As New Collections.Generic.List(Of String), Types As New Collections.Generic.List(Of Type)
        End Class

        ' The first [file] section of schema.ini in the folder (writeSchemaFile puts the newest
        ' first). Without one: HDR from the connection string, comma, names from the header line.
        Private Function Layout(fileName As String) As TextLayout
            Dim lay As New TextLayout With {.Header = Not Setting("Extended Properties").ToUpper.Contains("HDR=NO")}
            Dim ini As String = Path.Combine(DataSource, "schema.ini")
            If Not File.Exists(ini) Then Return lay
            Dim inSection As Boolean = False
            For Each raw As String In File.ReadAllLines(ini)
                Dim line As String = raw.Trim
                If line.StartsWith("[") Then
                    If inSection Then Exit For
                    inSection = String.Equals(line.Trim("["c, "]"c), fileName, StringComparison.OrdinalIgnoreCase)
                    Continue For
                End If
                Dim eq As Integer = line.IndexOf("="c)
                If Not inSection OrElse eq < 0 Then Continue For
                Dim key As String = line.Substring(0, eq).Trim.ToLower, val As String = line.Substring(eq + 1).Trim
                If key = "colnameheader" Then
                    lay.Header = val.ToLower = "true"
                ElseIf key = "numberdigits" Then
                    Integer.TryParse(val, lay.Digits)
                ElseIf key = "format" Then
                    Dim f As String = val.ToLower
                    lay.Delimiter = If(f = "tabdelimited", ControlChars.Tab, If(f.StartsWith("delimited(") AndAlso val.Length > 10, val(10), ","c))
                ElseIf Regex.IsMatch(key, "^col\d+$") Then
                    Dim sp As Integer = val.LastIndexOf(" "c)   ' names are written unquoted, so split at the last space
                    Dim n As Integer = CInt(key.Substring(3)) - 1
                    Do While lay.Names.Count <= n
                        lay.Names.Add(Nothing) : lay.Types.Add(GetType(String))
                    Loop
                    lay.Names(n) = If(sp < 0, val, val.Substring(0, sp)).Trim(""""c)
                    lay.Types(n) = TextType(If(sp < 0, "Text", val.Substring(sp + 1)))
                End If
            Next
            Return lay
        End Function

        Private Shared Function TextType(word As String) As Type
            Select Case word.ToLower
                Case "double", "float", "single", "currency" : Return GetType(Double)
                Case "integer", "short", "byte" : Return GetType(Short)
                Case "long" : Return GetType(Integer)
                Case "bit" : Return GetType(Boolean)
                Case "date", "datetime" : Return GetType(DateTime)
                Case Else : Return GetType(String)
            End Select
        End Function

        Private Function ReadTextTable(fileName As String) As DataTable
            Dim source As String = Path.Combine(DataSource, fileName)
            If Not File.Exists(source) Then Throw New FileNotFoundException("The Microsoft Jet database engine could not find the object '" & fileName & "'.")
            Dim lay As TextLayout = Layout(fileName)
            Dim rows As New Collections.Generic.List(Of String())
            For Each line As String In File.ReadAllLines(source)
                If line.Trim <> "" Then rows.Add(SplitFields(line, lay.Delimiter))
            Next
            Dim header As String() = If(lay.Header AndAlso rows.Count > 0, rows(0), New String() {})
            If lay.Header AndAlso rows.Count > 0 Then rows.RemoveAt(0)
            Dim width As Integer = Math.Max(lay.Names.Count, header.Length)
            For Each r As String() In rows
                width = Math.Max(width, r.Length)
            Next
            Dim t As New DataTable(fileName)
            For c As Integer = 0 To width - 1
                Dim name As String = If(c < lay.Names.Count, lay.Names(c), Nothing)
                If String.IsNullOrEmpty(name) AndAlso c < header.Length Then name = header(c)
                If String.IsNullOrEmpty(name) OrElse t.Columns.Contains(name) Then name = "F" & (c + 1)
                t.Columns.Add(name, If(c < lay.Types.Count, lay.Types(c), GetType(String)))
            Next
            For Each r As String() In rows
                Dim row As DataRow = t.NewRow
                For c As Integer = 0 To Math.Min(r.Length, width) - 1
                    If r(c) = "" Then Continue For
                    Try   ' as Jet, a field that does not fit its column's type reads as Null
                        row(c) = If(t.Columns(c).DataType Is GetType(String), r(c), Convert.ChangeType(r(c), t.Columns(c).DataType, CultureInfo.InvariantCulture))
                    Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                    End Try
                Next
                t.Rows.Add(row)
            Next
            Return t
        End Function

        ' Fields split at the delimiter; a field in double quotes may hold it ("" is a quote).
        Private Shared Function SplitFields(line As String, delim As Char) As String()
            Dim fields As New Collections.Generic.List(Of String), sb As New StringBuilder, quoted As Boolean = False
            For i As Integer = 0 To line.Length - 1
                Dim ch As Char = line(i)
                If quoted Then
                    If ch = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        sb.Append(ch) : i += 1
                    ElseIf ch = """"c Then
                        quoted = False
                    Else
                        sb.Append(ch)
                    End If
                ElseIf ch = """"c AndAlso sb.Length = 0 Then
                    quoted = True
                ElseIf ch = delim Then
                    fields.Add(sb.ToString) : sb.Clear()
                Else
                    sb.Append(ch)
                End If
            Next
            fields.Add(sb.ToString)
            Return fields.ToArray
        End Function

        ' INSERT INTO [file] (a, b) VALUES (@a, @b): one line appended in the file's layout. A
        ' column the statement leaves out stays empty. Numbers are written with at most
        ' NumberDigits decimals; a field holding the delimiter or a quote is quoted.
        Private Function InsertText(sql As String, ps As OleDbParameterCollection) As Integer
            Dim m As Match = Regex.Match(sql, "^\s*INSERT\s+INTO\s+\[?(.+?)\]?\s*\((.*?)\)\s*VALUES\s*\((.*?)\)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New NotSupportedException("The text stand-in runs only SELECT and INSERT INTO [file] (...) VALUES (...): " & sql)
            Dim fileName As String = m.Groups(1).Value, target As String = Path.Combine(DataSource, fileName)
            Dim cols As String() = m.Groups(2).Value.Split(","c), vals As String() = m.Groups(3).Value.Split(","c)
            If cols.Length <> vals.Length Then Throw New InvalidOperationException("Number of query values and destination fields are not the same.")
            Dim lay As TextLayout = Layout(fileName)
            Dim names As New Collections.Generic.List(Of String)(lay.Names)
            If File.Exists(target) AndAlso lay.Header Then
                Dim first As String = Nothing
                Using r As New StreamReader(target)
                    first = r.ReadLine
                End Using
                If first IsNot Nothing Then
                    Dim header As String() = SplitFields(first, lay.Delimiter)
                    For c As Integer = 0 To header.Length - 1
                        If c >= names.Count Then names.Add(header(c)) Else If String.IsNullOrEmpty(names(c)) Then names(c) = header(c)
                    Next
                End If
            End If
            If names.Count = 0 Then
                For Each c As String In cols
                    names.Add(c.Trim.Trim("["c, "]"c))
                Next
            End If
            Dim fields(names.Count - 1) As String
            For i As Integer = 0 To cols.Length - 1
                Dim col As String = cols(i).Trim.Trim("["c, "]"c), token As String = vals(i).Trim
                Dim v As Object = token.Trim("'"c)
                If token.StartsWith("@") OrElse token = "?" Then
                    Dim p As OleDbParameter = If(token = "?", If(i < ps.Count, ps(i), Nothing), ps.Find(Function(x) String.Equals(x.ParameterName, token, StringComparison.OrdinalIgnoreCase)))
                    If p Is Nothing Then Throw New InvalidOperationException("No value given for one or more required parameters.")
                    v = Coerce(p)
                End If
                Dim k As Integer = names.FindIndex(Function(x) String.Equals(x, col, StringComparison.OrdinalIgnoreCase))
                If k < 0 Then Throw New InvalidOperationException("The INSERT INTO statement contains the following unknown field name: '" & col & "'.")
                Dim s As String
                If IsDBNull(v) Then
                    s = ""
                ElseIf TypeOf v Is Double Then
                    s = CDbl(v).ToString("0." & New String("#"c, Math.Max(lay.Digits, 1)), CultureInfo.InvariantCulture)
                Else
                    s = Convert.ToString(v, CultureInfo.InvariantCulture)
                End If
                If s.IndexOf(lay.Delimiter) >= 0 OrElse s.Contains("""") Then s = """" & s.Replace("""", """""") & """"
                fields(k) = s
            Next
            Dim text As New StringBuilder
            If Not File.Exists(target) AndAlso lay.Header Then text.AppendLine(String.Join(lay.Delimiter, names))
            text.AppendLine(String.Join(lay.Delimiter, fields))
            File.AppendAllText(target, text.ToString)
            Return 1
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ''' <summary>
        ''' A command with no Connection throws NullReferenceException here, where the real command
        ''' throws InvalidOperationException because its Connection property is not set; CommandType
        ''' is never read, so the text always runs as plain SQL.
        ''' </summary>
        Public Function ExecuteNonQuery() As Integer
            Return Connection.Execute(CommandText, Parameters)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand
        Public Property UpdateCommand As OleDbCommand
        Public Property AcceptChangesDuringFill As Boolean = True

        ' Opens a closed connection for the call and closes it again; an open one stays open.
        Private Function WithConnection(Of T)(conn As OleDbConnection, work As Func(Of T)) As T
            Dim opened As Boolean = Not conn.IsOpened
            If opened Then conn.Open()
            Try
                Return work()
            Finally
                If opened Then conn.Close()
            End Try
        End Function

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            ' TableMappings are not consulted, so srcTable is used directly as the DataSet table
            ' name, which is what the real adapter does when no mapping is set.
            If Not dataSet.Tables.Contains(srcTable) Then dataSet.Tables.Add(srcTable)
            Return Fill(dataSet.Tables(srcTable))
        End Function

        ' Columns the table lacks are added from the result (MissingSchemaAction.Add); values go
        ' in by column name.
        Public Function Fill(dataTable As DataTable) As Integer
            Dim src As DataTable = WithConnection(SelectCommand.Connection, Function() SelectCommand.Connection.Query(SelectCommand.CommandText, SelectCommand.Parameters))
            For Each c As DataColumn In src.Columns
                If Not dataTable.Columns.Contains(c.ColumnName) Then dataTable.Columns.Add(c.ColumnName, c.DataType)
            Next
            dataTable.BeginLoadData()
            For Each r As DataRow In src.Rows
                Dim row As DataRow = dataTable.NewRow
                For Each c As DataColumn In src.Columns
                    row(c.ColumnName) = r(c)
                Next
                ' Every source row is appended as a new row; the real Fill merges an incoming row
                ' into an existing row with the same primary key, while here a duplicate key makes
                ' Rows.Add throw ConstraintException.
                dataTable.Rows.Add(row)
                If AcceptChangesDuringFill Then row.AcceptChanges()
            Next
            dataTable.EndLoadData()
            Return src.Rows.Count
        End Function

        ' Added rows go to InsertCommand, Modified rows to UpdateCommand; each row is accepted
        ' after its statement succeeds. Values come from the rows' SourceColumn (Current).
        Public Function Update(dataTable As DataTable) As Integer
            ' This adapter has no DeleteCommand, so any Deleted row always reaches the
            ' InvalidOperationException below; the real adapter would run its DeleteCommand for
            ' such a row.
            Dim rows As DataRow() = dataTable.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent Or DataViewRowState.Deleted)
            If rows.Length = 0 Then Return 0
            Return WithConnection(If(InsertCommand, If(UpdateCommand, SelectCommand)).Connection,
                Function()
                    For Each row As DataRow In rows
                        Dim cmd As OleDbCommand = Nothing, verb As String = "Delete", state As String = "deleted"
                        If row.RowState = DataRowState.Added Then cmd = InsertCommand : verb = "Insert" : state = "new"
                        If row.RowState = DataRowState.Modified Then cmd = UpdateCommand : verb = "Update" : state = "modified"
                        If cmd Is Nothing Then Throw New InvalidOperationException("Update requires a valid " & verb & "Command when passed DataRow collection with " & state & " rows.")
                        For Each p As OleDbParameter In cmd.Parameters
                            If Not String.IsNullOrEmpty(p.SourceColumn) Then p.Value = row(p.SourceColumn)
                        Next
                        If cmd.Connection.Execute(cmd.CommandText, cmd.Parameters) = 0 Then
                            Throw New DBConcurrencyException("Concurrency violation: the " & verb & "Command affected 0 of the expected 1 records.")
                        End If
                        row.AcceptChanges()
                    Next
                    Return rows.Length
                End Function)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
