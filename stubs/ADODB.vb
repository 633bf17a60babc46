' Replacement for Microsoft's ADO library (ADODB) on Microsoft Access's engine, neither of which
' exists here: the same classes and members that DxDBTweaker calls, over a SQLite file read
' through Mono.Data.Sqlite. The Jet SQL the program sends is run as Access would run it; only what
' SQLite does not take is translated (see Jet below).

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockOptimistic = 3
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    ' Values as ADO's own, because the program stores Type.ToString() names.
    Public Enum DataTypeEnum
        adInteger = 3
        adDouble = 5
        adDate = 7
        adDBTime = 134
        adVarChar = 200
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Class Connection
        Public ConnectionString As String = ""
        Friend Sqlite As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetFirst))
            SqliteFunction.RegisterFunction(GetType(JetLen))
        End Sub

        ''' <summary>
        ''' Only the Data Source part of the string counts; the file must exist, as with Access.
        ''' </summary>
        Public Sub Open(Optional ByVal sConnectionString As String = Nothing)
            If sConnectionString IsNot Nothing Then ConnectionString = sConnectionString
            Dim m As Match = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
            Sqlite = New SqliteConnection("Data Source=" & Trim(m.Groups(1).Value) & ";FailIfMissing=True")
            Sqlite.Open()
        End Sub

        Public Sub Execute(ByVal sSql As String)
            Jet.Run(Me, sSql, Nothing)
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class Parameter
        Public Name As String
        Public Value As Object
    End Class

    Public Class Parameters
        Friend Items As New List(Of Parameter)

        Public Sub Append(ByVal oParameter As Parameter)
            Items.Add(oParameter)
        End Sub
    End Class

    Public Class Command
        Public ActiveConnection As Connection
        Public CommandText As String
        Public Parameters As New Parameters

        Public Function CreateParameter(ByVal sName As String, ByVal iType As DataTypeEnum, ByVal iDirection As ParameterDirectionEnum, ByVal iSize As Integer, ByVal oValue As Object) As Parameter
            Return New Parameter With {.Name = sName, .Value = oValue}
        End Function

        Public Sub Execute()
            Jet.Run(ActiveConnection, CommandText, Parameters.Items)
        End Sub
    End Class

    Public Class Field
        Private ReadOnly oRs As Recordset
        Private ReadOnly iCol As Integer

        Friend Sub New(ByVal rs As Recordset, ByVal i As Integer)
            oRs = rs
            iCol = i
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return oRs.sNames(iCol)
            End Get
        End Property

        Public ReadOnly Property Type As DataTypeEnum
            Get
                Return CType(ADOX.Catalog.TypeFromDeclared(oRs.sTypes(iCol), 0), DataTypeEnum)
            End Get
        End Property

        ''' <summary>
        ''' A Null reads as DBNull, as in ADO. Setting a value marks it for the next Update.
        ''' </summary>
        Public Property Value As Object
            Get
                Return oRs.Rows(oRs.iPos)(iCol)
            End Get
            Set(ByVal v As Object)
                oRs.Rows(oRs.iPos)(iCol) = v
                oRs.Dirty.Add(iCol)
            End Set
        End Property
    End Class

    Public Class Fields
        Implements IEnumerable
        Private ReadOnly oRs As Recordset

        Friend Sub New(ByVal rs As Recordset)
            oRs = rs
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return oRs.sNames.Count
            End Get
        End Property

        ''' <summary>
        ''' By position, or by name without regard to case as Access matches names.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    Dim i As Integer = oRs.sNames.FindIndex(Function(s) String.Equals(s, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If i < 0 Then Throw New ArgumentException("Item cannot be found in the collection: " & CStr(Index))
                    Return New Field(oRs, i)
                End If
                Return New Field(oRs, CInt(Index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim l As New List(Of Field)
            For i As Integer = 0 To Count - 1
                l.Add(New Field(oRs, i))
            Next
            Return l.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Always a static cursor: every row is read when it opens, so RecordCount is true.
    ''' </summary>
    Public Class Recordset
        Friend sNames As New List(Of String)
        Friend sTypes As New List(Of String)
        Friend Rows As New List(Of Object())
        Friend Dirty As New HashSet(Of Integer)
        Friend iPos As Integer
        Private oConn As Connection
        Private sTable As String
        Private lNewRowId As Long

        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Connection = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly)
            Dim sSql As String
            Dim oParams As List(Of Parameter) = Nothing
            If TypeOf Source Is Command Then
                Dim cmd As Command = Source
                sSql = cmd.CommandText
                oParams = cmd.Parameters.Items
                oConn = cmd.ActiveConnection
            Else
                sSql = CStr(Source)
                oConn = ActiveConnection
            End If
            sTable = Regex.Match(sSql, "\bfrom\s+(\[[^\]]+\]|\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            sNames.Clear() : sTypes.Clear() : Rows.Clear()
            Using rdr As SqliteDataReader = Jet.Command(oConn, sSql, oParams).ExecuteReader()
                For i As Integer = 0 To rdr.FieldCount - 1
                    sNames.Add(rdr.GetName(i))
                    sTypes.Add(rdr.GetDataTypeName(i))
                Next
                While rdr.Read()
                    Dim row(rdr.FieldCount - 1) As Object
                    rdr.GetValues(row)
                    Rows.Add(row)
                End While
            End Using
            iPos = 0
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return iPos >= Rows.Count
            End Get
        End Property

        Public Sub MoveFirst()
            iPos = 0
        End Sub

        Public Sub MoveLast()
            iPos = Rows.Count - 1
        End Sub

        Public Sub MoveNext()
            iPos += 1
        End Sub

        ''' <summary>
        ''' As Jet does, the new row gets its autonumber at once: it is written with its defaults
        ''' here, and Update writes the values set since.
        ''' </summary>
        Public Sub AddNew()
            Jet.Run(oConn, "INSERT INTO " & sTable & " DEFAULT VALUES", Nothing)
            lNewRowId = CLng(Jet.Command(oConn, "SELECT last_insert_rowid()", Nothing).ExecuteScalar())
            Using rdr As SqliteDataReader = Jet.Command(oConn, "SELECT * FROM " & sTable & " WHERE rowid = ?", New List(Of Parameter) From {New Parameter With {.Value = lNewRowId}}).ExecuteReader()
                rdr.Read()
                Dim row(rdr.FieldCount - 1) As Object
                rdr.GetValues(row)
                Rows.Add(row)
            End Using
            iPos = Rows.Count - 1
            Dirty.Clear()
        End Sub

        Public Sub Update()
            Dim sSet As New List(Of String)
            Dim oParams As New List(Of Parameter)
            For Each i As Integer In Dirty
                sSet.Add("[" & sNames(i) & "] = ?")
                oParams.Add(New Parameter With {.Value = Rows(iPos)(i)})
            Next
            If sSet.Count > 0 Then
                oParams.Add(New Parameter With {.Value = lNewRowId})
                Jet.Run(oConn, "UPDATE " & sTable & " SET " & String.Join(", ", sSet) & " WHERE rowid = ?", oParams)
            End If
            Dirty.Clear()
        End Sub

        Public Sub Close()
            Rows.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Runs Jet SQL on SQLite. Translated: "delete * from", AUTOINCREMENT or COUNTER with PRIMARY
    ''' KEY, and ADD COLUMN ... COUNTER PRIMARY KEY, which SQLite cannot add to a table, so the table
    ''' is built again with the new autonumber column. First() and LEN() are functions given to
    ''' SQLite.
    ''' </summary>
    Friend Module Jet
        Function Command(ByVal oConn As Connection, ByVal sSql As String, ByVal oParams As List(Of Parameter)) As SqliteCommand
            Dim cmd As New SqliteCommand(Translate(sSql), oConn.Sqlite)
            If oParams IsNot Nothing Then
                For Each p As Parameter In oParams
                    cmd.Parameters.Add(New SqliteParameter With {.Value = p.Value})
                Next
            End If
            Return cmd
        End Function

        Function Translate(ByVal sSql As String) As String
            sSql = Regex.Replace(sSql, "^\s*delete\s+\*\s+from", "DELETE FROM", RegexOptions.IgnoreCase)
            Return Regex.Replace(sSql, "\b(AUTOINCREMENT|COUNTER)\s+PRIMARY\s+KEY", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
        End Function

        Sub Run(ByVal oConn As Connection, ByVal sSql As String, ByVal oParams As List(Of Parameter))
            Dim m As Match = Regex.Match(sSql, "^\s*ALTER\s+TABLE\s+(\[[^\]]+\]|\S+)\s+ADD\s+COLUMN\s+(\[[^\]]+\]|\S+)\s+COUNTER\s+PRIMARY\s+KEY\s*$", RegexOptions.IgnoreCase)
            If m.Success Then
                Rebuild(oConn, m.Groups(1).Value.Trim("["c, "]"c), m.Groups(2).Value.Trim("["c, "]"c), Nothing)
            Else
                Command(oConn, sSql, oParams).ExecuteNonQuery()
            End If
        End Sub

        ''' <summary>
        ''' Builds the table again with its columns and rows: with a new autonumber key column
        ''' sNewKey at the end, or with the existing column sKey as its primary key. Access refuses
        ''' a second primary key, and so does this.
        ''' </summary>
        Sub Rebuild(ByVal oConn As Connection, ByVal sTable As String, ByVal sNewKey As String, ByVal sKey As String)
            Dim sCols As New List(Of String)
            Dim sDefs As New List(Of String)
            Using rdr As SqliteDataReader = Command(oConn, "PRAGMA table_info([" & sTable & "])", Nothing).ExecuteReader()
                While rdr.Read()
                    If CInt(rdr("pk")) > 0 Then
                        Throw New InvalidOperationException("Table '" & sTable & "' already has a primary key.")
                    End If
                    sCols.Add("[" & CStr(rdr("name")) & "]")
                    sDefs.Add("[" & CStr(rdr("name")) & "] " & CStr(rdr("type")) & If(CStr(rdr("name")) = sKey, " PRIMARY KEY", ""))
                End While
            End Using
            If sCols.Count = 0 Then Throw New ArgumentException("Table '" & sTable & "' not found.")
            If sNewKey IsNot Nothing Then sDefs.Add("[" & sNewKey & "] INTEGER PRIMARY KEY AUTOINCREMENT")
            Dim sCopy As String = "[" & sTable & "~rebuild]"
            Using tr As SqliteTransaction = oConn.Sqlite.BeginTransaction()
                Command(oConn, "CREATE TABLE " & sCopy & " (" & String.Join(", ", sDefs) & ")", Nothing).ExecuteNonQuery()
                Command(oConn, "INSERT INTO " & sCopy & " (" & String.Join(", ", sCols) & ") SELECT " & String.Join(", ", sCols) & " FROM [" & sTable & "] ORDER BY rowid", Nothing).ExecuteNonQuery()
                Command(oConn, "DROP TABLE [" & sTable & "]", Nothing).ExecuteNonQuery()
                Command(oConn, "ALTER TABLE " & sCopy & " RENAME TO [" & sTable & "]", Nothing).ExecuteNonQuery()
                tr.Commit()
            End Using
        End Sub
    End Module

    ''' <summary>
    ''' Access's First(): the first value of a group.
    ''' </summary>
    <SqliteFunction(Name:="FIRST", Arguments:=1, FuncType:=FunctionType.Aggregate)>
    Public Class JetFirst
        Inherits SqliteFunction

        Public Overrides Sub [Step](ByVal args() As Object, ByVal stepNumber As Integer, ByRef contextData As Object)
            If stepNumber = 1 Then contextData = args(0)
        End Sub

        Public Overrides Function Final(ByVal contextData As Object) As Object
            Return contextData
        End Function
    End Class

    ''' <summary>
    ''' Access's LEN(): the length of a text, Null for Null.
    ''' </summary>
    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class JetLen
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Len(CStr(args(0)))
        End Function
    End Class

End Namespace
