' Replacement for Microsoft's ADOX catalog library on Microsoft Access's engine, neither of which
' exists here: the tables, columns and primary keys of the SQLite file that an ADODB.Connection
' (ADODB.vb) has open, read and changed through Mono.Data.Sqlite. SQLite's own sqlite_* tables are
' left out, as Access's MSys tables are the engine's.

Namespace ADOX

    ' Values as ADO's own, because the program stores Type.ToString() names such as "adVarWChar".
    Public Enum DataTypeEnum
        adInteger = 3
        adDouble = 5
        adDate = 7
        adDBTime = 134
        adVarChar = 200
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
    End Enum

    Public Enum ColumnAttributesEnum
        adColNullable = 2
    End Enum

    Public Class Catalog
        Public ActiveConnection As ADODB.Connection

        ''' <summary>
        ''' The tables of the file as it is now.
        ''' </summary>
        Public ReadOnly Property Tables As Tables
            Get
                Dim oTables As New Tables(Me)
                Using rdr As SqliteDataReader = ADODB.Jet.Command(ActiveConnection, "SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY name", Nothing).ExecuteReader()
                    While rdr.Read()
                        oTables.Items.Add(Table.Load(Me, rdr.GetString(0)))
                    End While
                End Using
                Return oTables
            End Get
        End Property

        ''' <summary>
        ''' The ADO type of a column's declared SQLite type, and its size from "Text (100)".
        ''' </summary>
        Friend Shared Function TypeFromDeclared(ByVal sDeclared As String, ByRef iSize As Integer) As DataTypeEnum
            Dim s As String = UCase(sDeclared)
            Dim m As Match = Regex.Match(s, "\(\s*(\d+)")
            iSize = If(m.Success, CInt(m.Groups(1).Value), 255)
            If s Like "*MEMO*" Or s Like "*LONGTEXT*" Or s Like "*CLOB*" Then Return DataTypeEnum.adLongVarWChar
            If s Like "*INT*" Or s = "LONG" Or s = "COUNTER" Or s = "AUTOINCREMENT" Then Return DataTypeEnum.adInteger
            If s Like "*DOUB*" Or s Like "*REAL*" Or s Like "*FLOA*" Then Return DataTypeEnum.adDouble
            If s Like "*DATE*" Or s Like "*TIME*" Then Return DataTypeEnum.adDate
            Return DataTypeEnum.adVarWChar
        End Function

        Friend Shared Function DeclaredFromType(ByVal oCol As Column) As String
            Select Case oCol.Type
                Case DataTypeEnum.adInteger
                    Return "INTEGER"
                Case DataTypeEnum.adDouble
                    Return "DOUBLE"
                Case DataTypeEnum.adDate
                    Return "DATETIME"
                Case DataTypeEnum.adDBTime
                    Return "TIME"
                Case DataTypeEnum.adLongVarWChar
                    Return "MEMO"
                Case DataTypeEnum.adVarChar
                    Return "VARCHAR(" & If(oCol.DefinedSize > 0, oCol.DefinedSize, 255) & ")"
                Case Else
                    Return "TEXT (" & If(oCol.DefinedSize > 0, oCol.DefinedSize, 255) & ")"
            End Select
        End Function
    End Class

    Public Class Tables
        Implements IEnumerable
        Friend Items As New List(Of Table)
        Private ReadOnly oCat As Catalog

        Friend Sub New(ByVal cat As Catalog)
            oCat = cat
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' An unknown name throws, as in ADOX.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal sName As String) As Table
            Get
                Dim tbl As Table = Items.Find(Function(t) String.Equals(t.Name, sName, StringComparison.OrdinalIgnoreCase))
                If tbl Is Nothing Then Throw New ArgumentException("Item cannot be found in the collection: " & sName)
                Return tbl
            End Get
        End Property

        ''' <summary>
        ''' Creates the table in the file with the columns it holds.
        ''' </summary>
        Public Sub Append(ByVal tbl As Table)
            Dim sDefs As New List(Of String)
            For Each col As Column In tbl.Columns
                sDefs.Add("[" & col.Name & "] " & Catalog.DeclaredFromType(col))
            Next
            ' Only names and types are written: the table's Keys and each column's Attributes are
            ' not used, so every column is nullable and has no key, whereas ADOX creates the
            ' appended keys and makes columns without adColNullable NOT NULL.
            ADODB.Jet.Run(oCat.ActiveConnection, "CREATE TABLE [" & tbl.Name & "] (" & String.Join(", ", sDefs) & ")", Nothing)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Table
        Public ParentCatalog As Catalog
        Public Name As String
        Public ReadOnly Columns As New Columns(Me)
        Public ReadOnly Indexes As New List(Of Index)
        Public ReadOnly Keys As New Keys(Me)
        Friend bInFile As Boolean

        Friend Shared Function Load(ByVal cat As Catalog, ByVal sTable As String) As Table
            Dim tbl As New Table With {.ParentCatalog = cat, .Name = sTable, .bInFile = True}
            Dim oKey As New Index With {.PrimaryKey = True}
            Using rdr As SqliteDataReader = ADODB.Jet.Command(cat.ActiveConnection, "PRAGMA table_info([" & sTable & "])", Nothing).ExecuteReader()
                While rdr.Read()
                    Dim iSize As Integer
                    Dim col As New Column With {.Name = CStr(rdr("name")), .ParentCatalog = cat}
                    col.Type = Catalog.TypeFromDeclared(CStr(rdr("type")), iSize)
                    col.DefinedSize = iSize
                    col.oTable = tbl
                    tbl.Columns.Items.Add(col)
                    If CInt(rdr("pk")) > 0 Then oKey.Columns.Items.Add(col)
                End While
            End Using
            If oKey.Columns.Count > 0 Then tbl.Indexes.Add(oKey)
            Return tbl
        End Function
    End Class

    Public Class Index
        Public PrimaryKey As Boolean
        Public ReadOnly Columns As New Columns(Nothing)
    End Class

    Public Class [Property]
        Public Value As Object
    End Class

    Public Class Column
        Public Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Public DefinedSize As Integer
        Public Attributes As ColumnAttributesEnum
        Public ParentCatalog As Catalog
        Friend oTable As Table
        Private ReadOnly oProperties As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)
        Private sName As String

        ''' <summary>
        ''' For a column of a table in the file, a new name renames the column there.
        ''' </summary>
        Public Property Name As String
            Get
                Return sName
            End Get
            Set(ByVal value As String)
                If oTable IsNot Nothing AndAlso oTable.bInFile Then
                    ADODB.Jet.Run(oTable.ParentCatalog.ActiveConnection, "ALTER TABLE [" & oTable.Name & "] RENAME COLUMN [" & sName & "] TO [" & value & "]", Nothing)
                End If
                sName = value
            End Set
        End Property

        Public ReadOnly Property Properties(ByVal sName As String) As [Property]
            Get
                ' Any name gives a property that starts as False and is kept only in memory; ADOX
                ' throws for a name the provider lacks, and settings such as AutoIncrement shape
                ' the column there.
                If Not oProperties.ContainsKey(sName) Then oProperties(sName) = New [Property] With {.Value = False}
                Return oProperties(sName)
            End Get
        End Property
    End Class

    Public Class Columns
        Implements IEnumerable
        Friend Items As New List(Of Column)
        Private ReadOnly oTable As Table

        Friend Sub New(ByVal tbl As Table)
            oTable = tbl
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As Column
            Get
                Dim col As Column = Items.Find(Function(c) String.Equals(c.Name, sName, StringComparison.OrdinalIgnoreCase))
                If col Is Nothing Then Throw New ArgumentException("Item cannot be found in the collection: " & sName)
                Return col
            End Get
        End Property

        ''' <summary>
        ''' A name or a Column.
        ''' </summary>
        Public Sub Append(ByVal oItem As Object, Optional ByVal iType As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal iDefinedSize As Integer = 0)
            Dim col As Column = TryCast(oItem, Column)
            If col Is Nothing Then col = New Column With {.Name = CStr(oItem), .Type = iType, .DefinedSize = iDefinedSize}
            col.oTable = oTable
            ' The column is only added to the list, even for a table already in the file, where
            ' ADOX would add it to the table.
            Items.Add(col)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Key
        Public Name As String
        Public Type As KeyTypeEnum
        Public ReadOnly Columns As New Columns(Nothing)
    End Class

    Public Class Keys
        Private ReadOnly oTable As Table

        Friend Sub New(ByVal tbl As Table)
            oTable = tbl
        End Sub

        ''' <summary>
        ''' A primary key on a table in the file: the table is built again with that key.
        ''' </summary>
        Public Sub Append(ByVal oKey As Key, Optional ByVal iType As KeyTypeEnum = KeyTypeEnum.adKeyPrimary)
            ' Only the key's first column is used, and its name and type are ignored; the table
            ' must already be in the file, which ADOX does not require.
            ADODB.Jet.Rebuild(oTable.ParentCatalog.ActiveConnection, oTable.Name, Nothing, oKey.Columns.Items(0).Name)
        End Sub
    End Class

End Namespace
