' Stand-in for DAO, the Access/Jet database engine's API (DBEngine, Workspace, Database, Recordset,
' QueryDef, TableDef, Field and the enums the program names). Each .mdb, farm file (.solvavo) and options
' file (.ecpo) is one SQLite database file, reached through Mono.Data.Sqlite.
'
' Type convention (SQLite declared column type <-> DAO type; the reference databases' SQL keeps to it):
'   INTEGER -> dbLong; INTEGER PRIMARY KEY AUTOINCREMENT -> dbLong with Attributes 16 (autonumber);
'   SMALLINT -> dbInteger; TINYINT -> dbByte; DOUBLE -> dbDouble; FLOAT -> dbSingle;
'   BOOLEAN -> dbBoolean (stored -1/0, as Jet stores True/False); DATETIME -> dbDate; CURRENCY -> dbCurrency;
'   VARCHAR(n) -> dbText of size n; LONGTEXT -> dbMemo. Every text column is declared COLLATE NOCASE
'   (Jet compares text without regard to case); CreateField-made columns are declared the same way.
' Access SQL is turned into SQLite SQL by Database.Translate: PARAMETERS declarations are dropped and their
' names bound as parameters, "text" literals become 'text', & becomes ||, True/False become -1/0, and
' the * and ? of a LIKE pattern become % and _. Bracketed names are SQLite's own syntax and stay.

Namespace DAO

    Public Enum DataTypeEnum
        dbBoolean = 1
        dbByte = 2
        dbInteger = 3
        dbLong = 4
        dbCurrency = 5
        dbSingle = 6
        dbDouble = 7
        dbDate = 8
        dbText = 10
        dbMemo = 12
    End Enum

    Public Enum UpdateTypeEnum
        dbUpdateRegular = 1
    End Enum

    ' The program also names dbUpdateRegular through this enum.
    Public Enum UpdateCriteriaEnum
        dbUpdateRegular = 1
    End Enum

    <Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.Guid("00000100-0000-0010-8000-00AA006D2EA4"),
     Runtime.InteropServices.ProgId("DAO.DBEngine.36")>
    Public Class DBEngine

        ' Options (exclusive), ReadOnly and Connect ("MS Access;PWD=...") are accepted; the password is not checked.
        Public Function OpenDatabase(Name As String, Optional Options As Object = False, Optional [ReadOnly] As Object = False,
                                     Optional Connect As Object = "") As Database
            Dim p = RealPath(Name)
            If Not IO.File.Exists(p) Then Throw New IO.FileNotFoundException("Could not find file '" & Name & "'.", Name)
            Return New Database(p)
        End Function

        ' Locale (";LANGID=...") and Options (format version) mean nothing to SQLite.
        Public Function CreateDatabase(Name As String, Optional Locale As Object = Nothing, Optional Options As Object = Nothing) As Database
            Dim p = RealPath(Name)
            If IO.File.Exists(p) Then Throw New InvalidOperationException("Database already exists.")
            Return New Database(p)
        End Function

        ' Compacting an SQLite file is copying it; the destination must not exist, as with Jet.
        Public Sub CompactDatabase(SrcName As String, DstName As String, Optional DstLocale As Object = Nothing,
                                   Optional Options As Object = Nothing, Optional SrcLocale As Object = Nothing)
            IO.File.Copy(RealPath(SrcName), RealPath(DstName))
        End Sub

        ' SQLite opens the path itself, so the "\" joins and letter case that MONO_IOMAP forgives are resolved here.
        Friend Shared Function RealPath(name As String) As String
            If IO.Path.DirectorySeparatorChar = "\"c Then Return name
            Dim p = name.Replace("\"c, "/"c)
            Dim cur = If(p.StartsWith("/"), "/", IO.Directory.GetCurrentDirectory())
            For Each part In p.Split("/"c)
                If part = "" Then Continue For
                Dim names = If(IO.Directory.Exists(cur), IO.Directory.GetFileSystemEntries(cur).Select(Function(e) IO.Path.GetFileName(e)).ToList(), New List(Of String))
                If Not names.Contains(part) Then part = If(names.FirstOrDefault(Function(e) String.Equals(e, part, StringComparison.OrdinalIgnoreCase)), part)
                cur = IO.Path.Combine(cur, part)
            Next
            Return cur
        End Function
    End Class

    ' Declared by the program, never used beyond that.
    Public Class Workspace
    End Class

    Public Class Database
        Friend conn As SqliteConnection

        Friend Sub New(path As String)
            conn = New SqliteConnection("Data Source=" & path & ";Version=3;Default Timeout=30")
            conn.Open()
        End Sub

        ''' <summary>
        ''' Type, Options and LockEdit are ignored in this stub. A recordset over a single table is
        ''' updatable even when dbOpenSnapshot is asked for, whereas DAO makes a snapshot read-only.
        ''' </summary>
        Public Function OpenRecordset(Name As String, Optional Type As Object = Nothing, Optional Options As Object = Nothing,
                                      Optional LockEdit As Object = Nothing) As Recordset
            Return New QueryDef(Me, Name).OpenRecordset()
        End Function

        ' An empty name gives a temporary QueryDef, as the program uses it.
        Public Function CreateQueryDef(Optional Name As Object = "", Optional SQLText As Object = "") As QueryDef
            Return New QueryDef(Me, CStr(SQLText))
        End Function

        Public ReadOnly Property TableDefs As TableDefs
            Get
                Return New TableDefs(Me)
            End Get
        End Property

        Public Function CreateTableDef(Optional Name As Object = "", Optional Attributes As Object = Nothing,
                                       Optional SourceTableName As Object = Nothing, Optional Connect As Object = Nothing) As TableDef
            Return New TableDef With {.Name = CStr(Name)}
        End Function

        Public Sub Close()
            conn.Close()
        End Sub

        Friend Function Exec(sql As String, ParamArray values() As Object) As Object
            Using cmd = Command(sql, values)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ' A command with values bound as @v0, @v1, ...
        Friend Function Command(sql As String, ParamArray values() As Object) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@v" & i, ToSqlite(values(i)))
            Next
            Return cmd
        End Function

        Friend Shared Function ToSqlite(v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(CBool(v), -1L, 0L)
            If TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CDbl(v)
            Return v
        End Function

        ' Table names and their SQL, from SQLite's catalogue.
        Friend Function Tables(Optional name As String = Nothing) As List(Of String())
            Dim list As New List(Of String())
            ' Only the tables the file defines are listed. DAO's TableDefs also holds the MSys
            ' system tables, which have no counterpart here.
            Using cmd = Command("SELECT name, sql FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\'" &
                                If(name Is Nothing, "", " AND name = @v0 COLLATE NOCASE") & " ORDER BY rowid", name),
                  r = cmd.ExecuteReader()
                While r.Read()
                    list.Add({r.GetString(0), r.GetString(1)})
                End While
            End Using
            Return list
        End Function

        ' The columns of a table as DAO fields (type, size, autonumber attribute); Nothing when there is no such table.
        Friend Function TableFields(table As String) As List(Of Field)
            Dim def = Tables(table).FirstOrDefault()
            If def Is Nothing Then Return Nothing
            Dim auto = def(1).IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) >= 0
            Dim list As New List(Of Field)
            Using cmd = Command("PRAGMA table_info('" & def(0).Replace("'", "''") & "')"), r = cmd.ExecuteReader()
                While r.Read()
                    Dim f = Field.FromDecl(r.GetString(1), r.GetString(2))
                    If auto AndAlso Convert.ToInt64(r.GetValue(5)) = 1 AndAlso f.Type = DataTypeEnum.dbLong Then f.Attributes = 16
                    list.Add(f)
                End While
            End Using
            Return list
        End Function

        ' Access SQL -> SQLite SQL. Fills prms from a PARAMETERS declaration (when given) and names each use
        ' of a declared parameter @pN; likeParams gets the N of parameters used inside a LIKE pattern.
        Friend Shared Function Translate(sql As String, prms As Parameters, likeParams As HashSet(Of Integer)) As String
            Dim s = sql.Trim()
            Dim m = Regex.Match(s, "^PARAMETERS\s+([^;]*);", RegexOptions.IgnoreCase)
            If m.Success Then
                For Each decl In m.Groups(1).Value.Split(","c)
                    Dim d = Regex.Match(decl.Trim(), "^(\[([^\]]*)\]|(\w+))\s*(.*)$")
                    If prms.IndexOf(d.Groups(2).Value & d.Groups(3).Value) < 0 Then prms.list.Add(New Parameter With {.Name = d.Groups(2).Value & d.Groups(3).Value, .Type = d.Groups(4).Value})
                Next
                s = s.Substring(m.Length)
            End If
            Dim sb As New Text.StringBuilder, i = 0, inLike = False
            While i < s.Length
                Dim c = s(i)
                If c = "'"c OrElse c = """"c Then
                    Dim lit As New Text.StringBuilder
                    i += 1
                    While i < s.Length
                        If s(i) = c Then
                            If i + 1 < s.Length AndAlso s(i + 1) = c Then
                                lit.Append(c) : i += 1
                            Else
                                Exit While
                            End If
                        Else
                            lit.Append(s(i))
                        End If
                        i += 1
                    End While
                    Dim t = lit.ToString()
                    If inLike Then t = LikePattern(t)
                    sb.Append("'").Append(t.Replace("'", "''")).Append("'")
                    i += 1
                ElseIf c = "["c OrElse Char.IsLetter(c) OrElse c = "_"c Then
                    Dim word As String, j As Integer
                    If c = "["c Then
                        j = s.IndexOf("]"c, i)
                        If j < 0 Then j = s.Length - 1
                        word = s.Substring(i + 1, j - i - 1)
                        j += 1
                    Else
                        j = i
                        While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c)
                            j += 1
                        End While
                        word = s.Substring(i, j - i)
                    End If
                    Dim n = prms.IndexOf(word)
                    If n >= 0 AndAlso (i = 0 OrElse s(i - 1) <> "."c) Then
                        sb.Append("@p" & n)
                        If inLike Then likeParams.Add(n)
                    ElseIf c <> "["c AndAlso String.Equals(word, "True", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append("-1")
                    ElseIf c <> "["c AndAlso String.Equals(word, "False", StringComparison.OrdinalIgnoreCase) Then
                        sb.Append("0")
                    Else
                        sb.Append(s, i, j - i)
                        If c <> "["c Then inLike = String.Equals(word, "LIKE", StringComparison.OrdinalIgnoreCase) OrElse
                            (inLike AndAlso Not Regex.IsMatch(word, "^(AND|OR|WHERE|ORDER|GROUP|HAVING|FROM|SELECT|NOT|IN|IS)$", RegexOptions.IgnoreCase))
                    End If
                    i = j
                ElseIf Char.IsDigit(c) Then
                    While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "."c)
                        sb.Append(s(i)) : i += 1
                    End While
                Else
                    If c = "&"c Then sb.Append("||") Else sb.Append(c)
                    If c = ")"c OrElse c = ","c OrElse c = ";"c OrElse c = "="c OrElse c = "<"c OrElse c = ">"c Then inLike = False
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ' Jet's LIKE wildcards * and ? are SQLite's % and _.
        Friend Shared Function LikePattern(t As String) As String
            ' Only * and ? are mapped. Jet's # for any digit and its [ ] character lists pass
            ' through unchanged, and SQLite's LIKE supports neither.
            Return t.Replace("*"c, "%"c).Replace("?"c, "_"c)
        End Function
    End Class

    Public Class QueryDef
        Private ReadOnly db As Database
        Private ReadOnly jetSql As String
        Private sqliteSql As String
        Private translatedWith As Integer
        Private ReadOnly likeParams As New HashSet(Of Integer)
        Private ReadOnly tableName As String
        Public ReadOnly Property Parameters As New Parameters

        ' A text that is not a SELECT (or PARAMETERS ...; SELECT) names a table, as in Jet's OpenRecordset.
        Friend Sub New(db As Database, sql As String)
            Me.db = db
            If Not Regex.IsMatch(sql, "^\s*(SELECT\s|PARAMETERS\s[^;]*;)", RegexOptions.IgnoreCase) Then
                tableName = sql.Trim()
                sql = "SELECT * FROM [" & tableName & "]"
            End If
            jetSql = sql
            sqliteSql = Database.Translate(sql, Parameters, likeParams)
            translatedWith = Parameters.Count
            ' As in Jet, a name the query does not declare is a parameter too once it is given a value.
            Parameters.Implicit = True
        End Sub

        Public Function OpenRecordset(Optional Type As Object = Nothing, Optional Options As Object = Nothing,
                                      Optional LockEdit As Object = Nothing) As Recordset
            ' A name that is never given a value stays in the SQL as a plain name, so SQLite
            ' reports an unknown column, where DAO raises Too few parameters.
            If Parameters.Count <> translatedWith Then
                sqliteSql = Database.Translate(jetSql, Parameters, likeParams)
                translatedWith = Parameters.Count
            End If
            Dim cmd = db.Command(sqliteSql)
            For n = 0 To Parameters.Count - 1
                Dim v = Parameters(n).Converted()
                If likeParams.Contains(n) AndAlso TypeOf v Is String Then v = Database.LikePattern(v)
                cmd.Parameters.AddWithValue("@p" & n, v)
            Next
            Return New Recordset(db, cmd, tableName)
        End Function

        Public Sub Close()
        End Sub
    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
        Friend Type As String

        ' The value as the declared type (Text, Long, Double, ...), as Jet takes it.
        Friend Function Converted() As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            Dim t = Type.ToUpperInvariant()
            If t.StartsWith("TEXT") OrElse t.StartsWith("CHAR") OrElse t.StartsWith("MEMO") Then Return CStr(Value)
            If t = "LONG" OrElse t = "INTEGER" OrElse t = "SHORT" OrElse t = "BYTE" Then Return CLng(Value)
            If t = "DOUBLE" OrElse t = "SINGLE" OrElse t = "CURRENCY" OrElse t = "FLOAT" Then Return CDbl(Value)
            Return Database.ToSqlite(Value)
        End Function
    End Class

    Public Class Parameters
        Implements IEnumerable
        Friend ReadOnly list As New List(Of Parameter)
        Friend Implicit As Boolean

        Default Public ReadOnly Property Item(Index As Object) As Parameter
            Get
                If TypeOf Index Is String Then
                    Dim n = IndexOf(Index)
                    ' Any name is added here, even one the SQL does not contain, where DAO raises
                    ' Item not found in this collection. An added name has no Type, so Converted
                    ' passes its value through ToSqlite.
                    If n < 0 AndAlso Implicit Then
                        list.Add(New Parameter With {.Name = CStr(Index), .Type = ""})
                        n = list.Count - 1
                    End If
                    If n < 0 Then Throw New KeyNotFoundException("Item not found in this collection.")
                    Return list(n)
                End If
                Return list(CInt(Index))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Friend Function IndexOf(name As String) As Integer
            Return list.FindIndex(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class TableDefs
        Implements IEnumerable
        Private ReadOnly db As Database

        Friend Sub New(db As Database)
            Me.db = db
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As TableDef
            Get
                Dim names = db.Tables().Select(Function(t) t(0)).ToList()
                Dim name = If(TypeOf Index Is String, names.FirstOrDefault(Function(t) String.Equals(t, Index, StringComparison.OrdinalIgnoreCase)),
                              names(CInt(Index)))
                If name Is Nothing Then Throw New KeyNotFoundException("Item not found in this collection.")
                Return Open(name)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return db.Tables().Count
            End Get
        End Property

        Private Function Open(name As String) As TableDef
            Dim td As New TableDef With {.Name = name, .db = db}
            td.Fields.list.AddRange(db.TableFields(name))
            Return td
        End Function

        ' Creates the table in the file.
        Public Sub Append([Object] As Object)
            Dim td As TableDef = [Object]
            Dim cols = String.Join(", ", td.Fields.list.Select(Function(f) "[" & f.Name & "] " & f.SqlType()))
            db.Exec("CREATE TABLE [" & td.Name & "] (" & cols & ")")
            td.db = db
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return db.Tables().Select(Function(t) Open(t(0))).ToList().GetEnumerator()
        End Function
    End Class

    Public Class TableDef
        Public Property Name As String
        Public ReadOnly Property Fields As Fields
        Friend db As Database   ' set once the table exists in the file

        Public Sub New()
            Fields = New Fields With {.td = Me}
        End Sub

        Public Function CreateField(Optional Name As Object = Nothing, Optional Type As Object = Nothing, Optional Size As Object = Nothing) As Field
            Dim f As New Field With {.Name = CStr(Name), .Type = CShort(If(Type, 0))}
            f.Size = If(Size Is Nothing, Field.DefaultSize(f.Type), CInt(Size))
            Return f
        End Function
    End Class

    Public Class Fields
        Implements IEnumerable
        Friend ReadOnly list As New List(Of Field)
        Friend td As TableDef

        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    Dim f = list.Find(Function(x) String.Equals(x.Name, Index, StringComparison.OrdinalIgnoreCase))
                    If f Is Nothing Then Throw New KeyNotFoundException("Item not found in this collection: " & Index)
                    Return f
                End If
                Return list(CInt(Index))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        ' On a table that already exists in the file the column is added to it.
        Public Sub Append([Object] As Object)
            Dim f As Field = [Object]
            If td IsNot Nothing AndAlso td.db IsNot Nothing Then
                td.db.Exec("ALTER TABLE [" & td.Name & "] ADD COLUMN [" & f.Name & "] " & f.SqlType())
            End If
            list.Add(f)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Type As Short
        Public Property Size As Integer
        Public Property Attributes As Integer
        ''' <summary>
        ''' Only kept as a value: a zero-length string is stored whatever this is set to, whereas
        ''' Jet rejects one for a field with AllowZeroLength False.
        ''' </summary>
        Public Property AllowZeroLength As Boolean
        Friend rs As Recordset
        Friend Index As Integer

        ' On a recordset, the current record's value (or the one being edited / added).
        Public Property Value As Object
            Get
                Return rs.GetValue(Index)
            End Get
            Set(v As Object)
                rs.SetValue(Index, v)
            End Set
        End Property

        Friend Function SqlType() As String
            Select Case Type
                Case DataTypeEnum.dbBoolean : Return "BOOLEAN"
                Case DataTypeEnum.dbByte : Return "TINYINT"
                Case DataTypeEnum.dbInteger : Return "SMALLINT"
                Case DataTypeEnum.dbLong : Return If((Attributes And 16) <> 0, "INTEGER PRIMARY KEY AUTOINCREMENT", "INTEGER")
                Case DataTypeEnum.dbCurrency : Return "CURRENCY"
                Case DataTypeEnum.dbSingle : Return "FLOAT"
                Case DataTypeEnum.dbDouble : Return "DOUBLE"
                Case DataTypeEnum.dbDate : Return "DATETIME"
                Case DataTypeEnum.dbText : Return "VARCHAR(" & If(Size > 0, Size, 255) & ") COLLATE NOCASE"
                Case DataTypeEnum.dbMemo : Return "LONGTEXT COLLATE NOCASE"
            End Select
            Throw New NotSupportedException("Field type " & Type & " is not supported.")
        End Function

        Friend Shared Function DefaultSize(type As Integer) As Integer
            Select Case type
                Case 1, 2 : Return 1
                Case 3 : Return 2
                Case 4, 6 : Return 4
                Case 5, 7, 8 : Return 8
                Case 10 : Return 255
            End Select
            Return 0
        End Function

        ' A field from an SQLite declared type (see the convention at the top).
        Friend Shared Function FromDecl(name As String, decl As String) As Field
            Dim m = Regex.Match(If(decl, ""), "^\s*(\w*)\s*(\(\s*(\d+))?")
            Dim t As Short
            Select Case m.Groups(1).Value.ToUpperInvariant()
                Case "BOOLEAN", "BOOL", "BIT" : t = 1
                Case "TINYINT" : t = 2
                Case "SMALLINT" : t = 3
                Case "INTEGER", "INT", "LONG", "BIGINT" : t = 4
                Case "CURRENCY", "MONEY" : t = 5
                Case "FLOAT", "SINGLE" : t = 6
                Case "DOUBLE", "REAL", "NUMERIC" : t = 7
                Case "DATETIME", "DATE" : t = 8
                Case "VARCHAR", "CHAR", "NVARCHAR" : t = 10
                Case "LONGTEXT", "MEMO", "TEXT" : t = 12
            End Select
            Dim f As New Field With {.Name = name, .Type = t, .Size = DefaultSize(t), .AllowZeroLength = True}
            If t = 10 AndAlso m.Groups(3).Success Then f.Size = CInt(m.Groups(3).Value)
            Return f
        End Function

        ' A value as this field's type; Nothing when it does not convert.
        Friend Function Coerce(v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Try
                Select Case Type
                    Case 1 : Return CBool(v)
                    Case 2 : Return CByte(v)
                    Case 3 : Return CShort(v)
                    Case 4 : Return CInt(v)
                    Case 5 : Return CDec(v)
                    Case 6 : Return CSng(v)
                    Case 7 : Return CDbl(v)
                    Case 8 : Return CDate(v)
                    ' Text is neither cut nor checked against Size, and SQLite ignores the n of
                    ' VARCHAR(n), so a longer string is stored whole. Jet refuses such a string as
                    ' too large for the field.
                    Case 10, 12 : Return CStr(v)
                End Select
                If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
                Return v
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is FormatException
                Return Nothing
            End Try
        End Function
    End Class

    Public Class Recordset
        Private ReadOnly db As Database
        Private ReadOnly table As String            ' the one table behind an updatable recordset
        Private ReadOnly wholeTable As Boolean      ' opened by table name: RecordCount is known at once
        Private rows As New List(Of Object())       ' values, then the rowid for an updatable recordset
        Private pos, accessed, mode As Integer      ' mode: 0 none, 1 Edit, 2 AddNew
        Private deleted As Boolean
        Private buf() As Object, changed() As Boolean
        Public ReadOnly Property Fields As New Fields

        ' A SELECT from one table (no expressions, no DISTINCT) can be updated: its rows carry their rowid.
        Friend Sub New(db As Database, cmd As SqliteCommand, tableName As String)
            Me.db = db
            wholeTable = tableName IsNot Nothing
            Dim sql = cmd.CommandText.Trim().TrimEnd(";"c).Trim()
            Dim m = Regex.Match(sql, "^SELECT\s+(?!DISTINCT\b)([^(]*?)\s+FROM\s+(\[[^\]]+\]|\w+)(\s+(WHERE|ORDER\s+BY)\b.*)?$",
                                RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim meta = If(m.Success, db.TableFields(m.Groups(2).Value.Trim("["c, "]"c)), Nothing)
            ' A query that joins tables, uses DISTINCT or GROUP BY, or calls a function in its
            ' column list gets no table here. It stays read-only, so Edit, AddNew and Delete
            ' throw, whereas DAO can update many dynasets over joins.
            If meta IsNot Nothing Then
                table = m.Groups(2).Value.Trim("["c, "]"c)
                cmd.CommandText = "SELECT " & m.Groups(1).Value & ", _rowid_ FROM " & m.Groups(2).Value & m.Groups(3).Value
            End If
            Using cmd
                Using r = cmd.ExecuteReader()
                    Dim n = r.FieldCount - If(table Is Nothing, 0, 1)
                    For i = 0 To n - 1
                        Dim f = Field.FromDecl(r.GetName(i), r.GetDataTypeName(i))
                        Dim mf = If(meta Is Nothing, Nothing, meta.Find(Function(x) String.Equals(x.Name, f.Name, StringComparison.OrdinalIgnoreCase)))
                        If mf IsNot Nothing Then f.Type = mf.Type : f.Size = mf.Size : f.Attributes = mf.Attributes
                        f.rs = Me : f.Index = i
                        Fields.list.Add(f)
                    Next
                    While r.Read()
                        rows.Add(ReadRow(r))
                    End While
                End Using
            End Using
            accessed = If(wholeTable, rows.Count, Math.Min(rows.Count, 1))
        End Sub

        Private Function ReadRow(r As SqliteDataReader) As Object()
            Dim row(r.FieldCount - 1) As Object
            For i = 0 To r.FieldCount - 1
                Dim v = r.GetValue(i)
                If i < Fields.Count Then
                    Dim f = Fields.list(i)
                    If f.Type = 0 AndAlso Not IsDBNull(v) Then f.Type = If(TypeOf v Is String, 10S, If(TypeOf v Is Long, 4S, 7S))
                    row(i) = If(f.Coerce(v), v)
                Else
                    row(i) = v
                End If
            Next
            Return row
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Return Fields(Index)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Not deleted AndAlso pos >= rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return Not deleted AndAlso (pos < 0 OrElse rows.Count = 0)
            End Get
        End Property

        ' As in Jet: the rows visited so far (all of them after MoveLast); exact for a table opened by name.
        Public ReadOnly Property RecordCount As Integer
            Get
                Return Math.Min(accessed, rows.Count)
            End Get
        End Property

        Private Sub MoveTo(p As Integer)
            mode = 0 : deleted = False : pos = p
            If p >= 0 AndAlso p < rows.Count Then accessed = Math.Max(accessed, p + 1)
        End Sub

        Private Shared Function NoCurrentRecord() As Exception
            Return New InvalidOperationException("No current record.")
        End Function

        Public Sub MoveFirst()
            If rows.Count = 0 Then Throw NoCurrentRecord()
            MoveTo(0)
        End Sub

        Public Sub MoveLast(Optional Options As Object = Nothing)
            If rows.Count = 0 Then Throw NoCurrentRecord()
            MoveTo(rows.Count - 1)
        End Sub

        ' After Delete the next record already sits at pos.
        Public Sub MoveNext()
            If deleted Then MoveTo(pos) : Return
            If pos >= rows.Count Then Throw NoCurrentRecord()
            MoveTo(pos + 1)
        End Sub

        Public Sub MovePrevious()
            If Not deleted AndAlso pos < 0 Then Throw NoCurrentRecord()
            MoveTo(pos - 1)
        End Sub

        Private Sub CheckCurrent()
            If deleted Then Throw New InvalidOperationException("Record is deleted.")
            If pos < 0 OrElse pos >= rows.Count Then Throw NoCurrentRecord()
        End Sub

        Private Sub CheckUpdatable()
            If table Is Nothing Then Throw New InvalidOperationException("Cannot update. Database or object is read-only.")
        End Sub

        Friend Function GetValue(i As Integer) As Object
            If mode <> 0 Then Return buf(i)
            CheckCurrent()
            Return rows(pos)(i)
        End Function

        Friend Sub SetValue(i As Integer, v As Object)
            If mode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            Dim c = Fields.list(i).Coerce(v)
            If c Is Nothing Then Throw New InvalidCastException("Data type conversion error.")
            buf(i) = c : changed(i) = True
        End Sub

        Public Sub Edit()
            CheckUpdatable()
            CheckCurrent()
            buf = CType(rows(pos).Clone(), Object())
            ReDim changed(Fields.Count - 1)
            mode = 1
        End Sub

        Public Sub AddNew()
            CheckUpdatable()
            ReDim buf(Fields.Count)
            For i = 0 To Fields.Count : buf(i) = DBNull.Value : Next
            ReDim changed(Fields.Count - 1)
            mode = 2
        End Sub

        ' Type and Force (dbUpdateRegular, False) change nothing for a single user.
        Public Sub Update(Optional UpdateType As Integer = 1, Optional Force As Boolean = False)
            If mode = 0 Then Throw New InvalidOperationException("Update or CancelUpdate without AddNew or Edit.")
            Dim idx = Enumerable.Range(0, Fields.Count).Where(Function(i) changed(i)).ToList()
            Dim vals = idx.Select(Function(i) buf(i)).ToList()
            Dim rid As Object
            If mode = 2 Then
                Dim sql = If(idx.Count = 0, "INSERT INTO [" & table & "] DEFAULT VALUES",
                    "INSERT INTO [" & table & "] (" & String.Join(", ", idx.Select(Function(i) "[" & Fields.list(i).Name & "]")) &
                    ") VALUES (" & String.Join(", ", idx.Select(Function(i, k) "@v" & k)) & ")")
                db.Exec(sql, vals.ToArray())
                rid = db.Exec("SELECT last_insert_rowid()")
            Else
                rid = rows(pos)(Fields.Count)
                vals.Add(rid)
                If idx.Count > 0 Then db.Exec("UPDATE [" & table & "] SET " & String.Join(", ", idx.Select(Function(i, k) "[" & Fields.list(i).Name & "] = @v" & k)) &
                    " WHERE _rowid_ = @v" & idx.Count, vals.ToArray())
            End If
            ' The row is read back, so an autonumber and column defaults are seen as stored.
            Using cmd = db.Command("SELECT " & String.Join(", ", Fields.list.Select(Function(f) "[" & f.Name & "]")) & ", _rowid_ FROM [" & table & "] WHERE _rowid_ = @v0", rid),
                  r = cmd.ExecuteReader()
                r.Read()
                Dim row = ReadRow(r)
                If mode = 2 Then
                    ' The new record goes to the end; the current record stays the one before AddNew.
                    If pos >= rows.Count Then pos += 1
                    rows.Add(row) : accessed += 1
                Else
                    rows(pos) = row
                End If
            End Using
            mode = 0
        End Sub

        Public Sub Delete()
            CheckUpdatable()
            CheckCurrent()
            db.Exec("DELETE FROM [" & table & "] WHERE _rowid_ = @v0", rows(pos)(Fields.Count))
            rows.RemoveAt(pos)
            accessed = Math.Max(accessed - 1, 0)
            mode = 0 : deleted = True
        End Sub

        Public Sub Close()
            ' After Close this recordset is empty but still usable, with BOF and EOF True, whereas
            ' DAO raises Object invalid or no longer set on a closed recordset.
            mode = 0 : rows.Clear() : pos = 0 : deleted = False
        End Sub
    End Class

End Namespace
