' Stand-in for DevExpress XPO (DevExpress.Xpo.DB): the data store behind a data layer.
' Instead of an Access database, the objects live in an XML file of this stand-in's own at the
' path named in the connection string. A file it did not write is refused and never overwritten.
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports DevExpress.Xpo.Metadata

Namespace DevExpress.Xpo.DB

    ''' <summary>
    ''' XPO's AutoCreateOption also has SchemaAlreadyExists, which this enum lacks.
    ''' </summary>
    Public Enum AutoCreateOption
        DatabaseAndSchema
        SchemaOnly
        None
    End Enum

    Public Enum SortingDirection
        ''' <summary>
        ''' XPO's SortingDirection also has Descending, so sorting from the last value to the first
        ''' cannot be asked for here.
        ''' </summary>
        Ascending
    End Enum

    Public Enum DBColumnType
        [Boolean]
        [Double]
        [Single]
        Int16
        Int32
        [String]
        DateTime
        Guid
        Unknown
    End Enum

    Public Class DBColumn
        Public Name As String
        Public ColumnType As DBColumnType
        Public Size As Integer

        Public Sub New()
        End Sub

        Friend Sub New(name As String, columnType As DBColumnType, size As Integer)
            Me.Name = name
            Me.ColumnType = columnType
            Me.Size = size
        End Sub
    End Class

    Public Class DBTable
        Public Name As String
        Public Columns As New List(Of DBColumn)
    End Class

    ''' <summary>One stored object: its key, its class and its member values as text.</summary>
    Friend Class StoreRow
        Public Oid As Integer
        Public TypeName As String
        Public Values As New Dictionary(Of String, String)
    End Class

    Friend Class StoreTable
        Public NextOid As Integer = 1
        Public Table As New DBTable
        Public Rows As New SortedDictionary(Of Integer, StoreRow)
    End Class

    Public Class AccessConnectionProvider
        Private Const RootName As String = "XpoStandInDatabase"
        Private Const SourceKey As String = "Data Source="
        Private ReadOnly _path As String
        Private _tables As Dictionary(Of String, StoreTable)
        Private ReadOnly _references As New Dictionary(Of String, Dictionary(Of String, List(Of StoreRow)))

        Public Shared Function GetConnectionString(database As String) As String
            Return "XpoProvider=MSAccess;" & SourceKey & database
        End Function

        Friend Shared Function PathFromConnectionString(connectionString As String) As String
            Dim i = If(connectionString, "").IndexOf(SourceKey, StringComparison.OrdinalIgnoreCase)
            If i < 0 Then Return ""
            Return connectionString.Substring(i + SourceKey.Length).Trim()
        End Function

        Friend Sub New(path As String, createOption As AutoCreateOption)
            If String.IsNullOrEmpty(path) Then
                Throw New Exceptions.UnableToOpenDatabaseException("No database file is named.")
            End If
            _path = IO.Path.GetFullPath(path)
            If Not File.Exists(_path) Then
                ' Only a missing file depends on the option here: SchemaOnly and None both refuse
                ' it, and tables and columns are later added whatever the option was. In XPO, None
                ' never changes the schema.
                If createOption <> AutoCreateOption.DatabaseAndSchema Then
                    Throw New Exceptions.UnableToOpenDatabaseException("The database file " & _path & " does not exist.")
                End If
                _tables = New Dictionary(Of String, StoreTable)
                WriteFile()
            End If
            Reload()
        End Sub

        Public Function GetStorageTables(ParamArray tables As String()) As DBTable()
            Return tables.Select(Function(name) If(_tables.ContainsKey(name), _tables(name).Table, Nothing)).ToArray()
        End Function

        ''' <summary>Reads the file again, dropping anything not written to it.</summary>
        Friend Sub Reload()
            Dim doc As XDocument
            Try
                Using reader = XmlReader.Create(_path, New XmlReaderSettings With {.CheckCharacters = False})
                    doc = XDocument.Load(reader)
                End Using
            Catch ex As Exception When Not TypeOf ex Is IOException AndAlso Not TypeOf ex Is UnauthorizedAccessException
                doc = Nothing
            End Try
            If doc Is Nothing OrElse doc.Root.Name <> RootName Then
                Throw New Exceptions.UnableToOpenDatabaseException("The file " & _path & " is not a database of this program; it is left untouched.")
            End If
            _tables = New Dictionary(Of String, StoreTable)
            _references.Clear()
            For Each t In doc.Root.Elements("Table")
                Dim st As New StoreTable
                st.Table.Name = t.@Name
                st.NextOid = CInt(t.@NextOid)
                For Each c In t.Elements("Column")
                    st.Table.Columns.Add(New DBColumn(c.@Name, CType([Enum].Parse(GetType(DBColumnType), c.@Type), DBColumnType), CInt(c.@Size)))
                Next
                For Each r In t.Elements("Row")
                    Dim row As New StoreRow With {.Oid = CInt(r.@Oid), .TypeName = r.@ObjectType}
                    For Each v In r.Elements("V")
                        row.Values(v.@N) = v.Value
                    Next
                    st.Rows(row.Oid) = row
                Next
                _tables(st.Table.Name) = st
            Next
        End Sub

        Private Sub WriteFile()
            Dim root As New XElement(RootName, New XAttribute("Version", 1))
            For Each st In _tables.Values
                Dim t As New XElement("Table", New XAttribute("Name", st.Table.Name), New XAttribute("NextOid", st.NextOid))
                For Each c In st.Table.Columns
                    t.Add(New XElement("Column", New XAttribute("Name", c.Name), New XAttribute("Type", c.ColumnType.ToString()), New XAttribute("Size", c.Size)))
                Next
                For Each row In st.Rows.Values
                    Dim r As New XElement("Row", New XAttribute("Oid", row.Oid), New XAttribute("ObjectType", row.TypeName))
                    For Each v In row.Values
                        r.Add(New XElement("V", New XAttribute("N", v.Key), v.Value))
                    Next
                    t.Add(r)
                Next
                root.Add(t)
            Next
            Dim temp = _path & ".tmp"
            Dim settings As New XmlWriterSettings With {.Indent = True, .CheckCharacters = False, .NewLineHandling = NewLineHandling.Entitize}
            Using writer = XmlWriter.Create(temp, settings)
                root.Save(writer)
            End Using
            If File.Exists(_path) Then
                File.Replace(temp, _path, Nothing)
            Else
                File.Move(temp, _path)
            End If
        End Sub

        Private Function GetTable(name As String) As StoreTable
            Dim st As StoreTable = Nothing
            If Not _tables.TryGetValue(name, st) Then
                st = New StoreTable
                st.Table.Name = name
                st.Table.Columns.Add(New DBColumn("Oid", DBColumnType.Int32, 0))
                _tables(name) = st
            End If
            Return st
        End Function

        ''' <summary>Adds the class's table and missing columns; they are written with the next commit.</summary>
        Friend Sub RegisterClass(ci As XPClassInfo)
            Dim st = GetTable(ci.TableName)
            For Each m In ci.Members
                If Not st.Table.Columns.Any(Function(c) c.Name = m.Name) Then st.Table.Columns.Add(New DBColumn(m.Name, m.ColumnType, m.Size))
            Next
        End Sub

        Friend Function SelectRows(table As String) As List(Of StoreRow)
            Return GetTable(table).Rows.Values.ToList()
        End Function

        ''' <summary>Rows whose reference member holds the given key, through an index kept until the next change.</summary>
        Friend Function RowsReferencing(table As String, member As String, key As Integer) As List(Of StoreRow)
            Dim index As Dictionary(Of String, List(Of StoreRow)) = Nothing
            If Not _references.TryGetValue(table & "|" & member, index) Then
                index = New Dictionary(Of String, List(Of StoreRow))
                For Each row In GetTable(table).Rows.Values
                    Dim text As String = Nothing
                    If row.Values.TryGetValue(member, text) Then
                        If Not index.ContainsKey(text) Then index(text) = New List(Of StoreRow)
                        index(text).Add(row)
                    End If
                Next
                _references(table & "|" & member) = index
            End If
            Dim rows As List(Of StoreRow) = Nothing
            If index.TryGetValue(key.ToString(CultureInfo.InvariantCulture), rows) Then Return rows
            Return New List(Of StoreRow)
        End Function

        Friend Function GetRow(table As String, oid As Integer) As StoreRow
            Dim row As StoreRow = Nothing
            GetTable(table).Rows.TryGetValue(oid, row)
            Return row
        End Function

        Friend Function NextOid(table As String) As Integer
            Dim st = GetTable(table)
            NextOid = st.NextOid
            st.NextOid += 1
        End Function

        ''' <summary>Stores and deletes rows and writes the file. On failure the caller reloads.</summary>
        Friend Sub Apply(rows As List(Of KeyValuePair(Of String, StoreRow)), deletes As List(Of KeyValuePair(Of String, Integer)))
            For Each r In rows
                GetTable(r.Key).Rows(r.Value.Oid) = r.Value
            Next
            For Each d In deletes
                ' Deleted rows are removed outright, even for XPObject classes. XPO by default
                ' only marks such rows with a GCRecord value and keeps them.
                GetTable(d.Key).Rows.Remove(d.Value)
            Next
            _references.Clear()
            WriteFile()
        End Sub

        Friend Shared Function ToText(value As Object) As String
            If TypeOf value Is DateTime Then Return CDate(value).ToString("o", CultureInfo.InvariantCulture)
            If TypeOf value Is Char Then Return CStr(AscW(CChar(value)))
            If TypeOf value Is Double Then Return CDbl(value).ToString("R", CultureInfo.InvariantCulture)
            If TypeOf value Is Single Then Return CSng(value).ToString("R", CultureInfo.InvariantCulture)
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        Friend Shared Function FromText(text As String, type As Type) As Object
            If type Is GetType(String) Then Return text
            If type Is GetType(Char) Then Return ChrW(CInt(text))
            If type Is GetType(DateTime) Then Return DateTime.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            If type Is GetType(Guid) Then Return New Guid(text)
            Return Convert.ChangeType(text, type, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>As an Access database reads them back: a Char is text of one character, a UInt16 a long integer.</summary>
        Friend Shared Function ColumnTypeOf(type As Type) As DBColumnType
            If GetType(XPBaseObject).IsAssignableFrom(type) OrElse type Is GetType(UShort) Then Return DBColumnType.Int32
            If type Is GetType(Char) Then Return DBColumnType.String
            Dim name = type.Name
            If [Enum].IsDefined(GetType(DBColumnType), name) Then Return CType([Enum].Parse(GetType(DBColumnType), name), DBColumnType)
            ' Types missing from this enum, such as Decimal, Int64 or Byte, come out Unknown here.
            ' XPO's DBColumnType has members of their own for them.
            Return DBColumnType.Unknown
        End Function
    End Class
End Namespace

Namespace DevExpress.Xpo.DB.Exceptions
    Public Class UnableToOpenDatabaseException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
