' Keeps the notes data in one DataSet whose schema comes from the file named by xsdApplicationData
' and whose rows are read from and written back to an XML data file. The constructors load the
' schema first and then, when given a path, the data. Every add, edit, delete and category change
' works on the shared ds, calls AcceptChanges so no row is left in a pending state, and writes the
' whole dataset to msDataFile when asked. Failures in the editing methods are shown in a message
' box and reported as -1 or False instead of being thrown.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Xml
Imports System.IO

Public Class ApplicationData

#Region "Properties"
    ''' <summary>
    ''' Path used by the parameterless GetAll and SaveFile; it is set only by the constructor that
    ''' takes a path.
    ''' </summary>
    Private msDataFile As String
    ''' <summary>
    ''' Shared dataset that every member reads and writes; Sub New creates it and loads its schema
    ''' before any data is read.
    ''' </summary>
    Private ds As DataSet
    Public Property DataSet() As DataSet
        Get
            Return ds
        End Get
        Set(ByVal value As DataSet)
            ds = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds a separate DataSet and leaves ds untouched. A missing schema is fatal, but unreadable
    ''' data is ignored, so the result may have tables and no rows.
    ''' </summary>
    Public Function GetAll(ByVal xsdFile As String, ByVal xmlFile As String) As DataSet
        Dim dsLocal As New DataSet()

        Try
            'load the schema to facilitate editing and viewing of the database; throw exception in case of missing schema file
            dsLocal.ReadXmlSchema(xsdFile)
        Catch exc As Exception
            ' Restores the default cursor before rethrowing, so a caller that set a wait cursor
            ' does not keep it after the failure.
            Cursor.Current = Cursors.Default
            Throw New Exception("Can't find schema file '" + xsdFile + "', please copy the file to this location and try again!", exc)
        End Try

        Try
            'load the xml data from the data file
            dsLocal.ReadXml(xmlFile)
        Catch
            'this can happen if the data file has become corrupt; if this is the case, just continue with the empty dataset
        End Try
        Return dsLocal
    End Function

    ''' <summary>
    ''' Reads msDataFile into ds, which already has its schema. Any failure is swallowed, and ds is
    ''' returned with whatever rows it held before or managed to read.
    ''' </summary>
    Public Function GetAll() As DataSet
        Dim fs As FileStream = Nothing
        Try
            'open a filestream to access the file and read the XML data from it into the dataset
            fs = New FileStream(msDataFile, FileMode.Open)
            Dim r As New XmlTextReader(fs)
            ds.ReadXml(r)
            r.Close()
            fs.Close()
        Catch ex As Exception
            'this could happen if the file is corrupt or there is no data file to read yet.
            'A file could be corrupt if the power went out midwrite.
        Finally
            ' A corrupt file throws before the Close above; the file must not stay open.
            If Not IsNothing(fs) Then fs.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Reads the given file into ds without clearing it first, ignores any error and returns ds.
    ''' </summary>
    Public Function GetAll(ByVal sDataFile As String) As DataSet
        Try
            ds.ReadXml(sDataFile)
        Catch ex As Exception
        Finally

        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Finds a note in the TableName table by its key column, for example iKey 7 gives the filter
    ''' key='7'. It returns the first match, or Nothing when there is no match or the lookup fails.
    ''' </summary>
    Public Function GetRow(ByVal iKey As Integer) As DataRow
        Dim dr As DataRow
        Dim rows As DataRow()
        Try
            rows = ds.Tables(TableName).Select("key='" & iKey & "'")
            If rows.Length > 0 Then
                dr = rows(0)
            Else
                dr = Nothing
            End If
        Catch exc As Exception
            MsgBox(exc.Message, False)
            dr = Nothing
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Only TableName is looked up by key; any other table, such as the category table, is matched
    ''' on its id column instead.
    ''' </summary>
    Public Function GetRow(ByVal sTable As String, ByVal iId As Integer) As DataRow
        Dim dr As DataRow
        Dim rows As DataRow()
        Try
            If sTable = TableName Then
                rows = ds.Tables(sTable).Select("key='" & iId & "'")
            Else
                rows = ds.Tables(sTable).Select("id='" & iId & "'")
            End If
            If rows.Length > 0 Then
                dr = rows(0)
            Else
                dr = Nothing
            End If
        Catch exc As Exception
            MsgBox(exc.Message, False)
            dr = Nothing
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Returns Nothing when GetRow finds no row. Otherwise it copies only the columns that are not
    ''' DBNull, so a null column keeps the default value of that field.
    ''' </summary>
    Public Function GetNoteRecord(ByVal iId As Integer) As Object
        Dim NoteRecord As NotesRecord
        Dim dr As DataRow

        dr = GetRow(iId)
        NoteRecord = Nothing
        If Not IsNothing(dr) Then
            NoteRecord.Id = iId
            If Not IsDBNull(dr("title")) Then NoteRecord.Title = dr("title")
            If Not IsDBNull(dr("desc")) Then NoteRecord.Desc = dr("desc")
            If Not IsDBNull(dr("datetime")) Then NoteRecord.DateAndTime = dr("datetime")
            If Not IsDBNull(dr("category")) Then NoteRecord.Category = dr("category")
            If Not IsDBNull(dr("importance")) Then NoteRecord.Importance = dr("importance")
            Return (NoteRecord)
        End If
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Stamps the note with the current time and returns its key column as it stands once the row
    ''' has been added and accepted, or -1 after showing the error.
    ''' </summary>
    Public Function Add(ByVal dataTitle As String, ByVal dataDesc As String, ByVal bSaveFile As Boolean) As Integer
        Try
            Dim newRow As DataRow = ds.Tables(TableName).NewRow()
            newRow.Item("title") = dataTitle
            newRow.Item("desc") = dataDesc
            newRow.Item("datetime") = Date.Now
            ds.Tables(TableName).Rows.Add(newRow)
            ' AcceptChanges marks the new row as unchanged, so the in-memory data matches what
            ' SaveFile is about to write.
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return newRow.Item("key")
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Copies every field, including the record's own DateAndTime, and writes the resulting key
    ''' back into newNote.Id through ByRef so the caller's record can be found again later.
    ''' </summary>
    Friend Function Add(ByRef newNote As NotesRecord, ByVal bSaveFile As Boolean) As Integer
        Try
            Dim newRow As DataRow = ds.Tables(TableName).NewRow()
            newRow.Item("title") = newNote.Title
            newRow.Item("desc") = newNote.Desc
            newRow.Item("datetime") = newNote.DateAndTime
            newRow.Item("importance") = newNote.Importance
            newRow.Item("category") = newNote.Category
            ds.Tables(TableName).Rows.Add(newRow)
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            newNote.Id = newRow.Item("key")
            Return newRow.Item("key")
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Empties the named table and always saves, whatever the other methods' bSaveFile settings
    ''' are.
    ''' </summary>
    Public Function ClearAll(ByVal sTableName As String) As Boolean
        Try
            ds.Tables(sTableName).Clear()
            SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' A key with no matching row makes rows(0) throw; the exception is caught, shown, and the
    ''' method returns False.
    ''' </summary>
    Public Function Edit(ByVal dataKey As String, ByVal dataTitle As String, ByVal dataDesc As String, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim rows As DataRow() = ds.Tables(TableName).Select("key='" & dataKey & "'")
            rows(0).BeginEdit()
            rows(0).Item("key") = dataKey
            rows(0).Item("title") = dataTitle
            rows(0).Item("desc") = dataDesc
            rows(0).Item("datetime") = Date.Now
            rows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Unlike the string overload, this keeps the record's DateAndTime instead of stamping the
    ''' current time, and it also writes importance and category.
    ''' </summary>
    Friend Function Edit(ByVal NoteRec As NotesRecord, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim rows As DataRow() = ds.Tables(TableName).Select("key='" & NoteRec.Id & "'")
            rows(0).BeginEdit()
            rows(0).Item("title") = NoteRec.Title
            rows(0).Item("desc") = NoteRec.Desc
            rows(0).Item("datetime") = NoteRec.DateAndTime
            rows(0).Item("importance") = NoteRec.Importance
            rows(0).Item("category") = NoteRec.Category
            rows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function

    Public Function Delete(ByVal dataKey As String, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim rows As DataRow() = ds.Tables(TableName).Select("key='" & dataKey & "'")
            ' Delete only marks the row as deleted; the AcceptChanges call that follows removes it
            ' from the table.
            rows(0).Delete()
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Writes the whole dataset to the given file and returns False, after showing the error, if
    ''' the write fails.
    ''' </summary>
    Public Function SaveFile(ByVal xmlFile As String) As Boolean
        Try
            ds.WriteXml(xmlFile)
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Saves to msDataFile. Every save* path in the Add, Edit and Delete methods goes through this
    ''' overload.
    ''' </summary>
    Public Function SaveFile() As Boolean
        SaveFile = SaveFile(msDataFile)
    End Function
    ''' <summary>
    ''' Loads only the schema into ds. A missing or unreadable schema file is rethrown with the file
    ''' name, because no other method can work on tables that do not exist.
    ''' </summary>
    Sub New()
        ds = New DataSet()

        Dim fs As FileStream = Nothing
        Try
            'load the schema to facilitate editing and viewing of the database; throw exception in case of missing schema file
            fs = New FileStream(xsdApplicationData, FileMode.Open)
            Dim r As New XmlTextReader(fs)
            ds.ReadXmlSchema(r)
            r.Close()
            fs.Close()
        Catch exc As Exception
            Cursor.Current = Cursors.Default
            Throw New Exception("Can't find schema file '" + xsdApplicationData + "', please copy the file to this location and try again!", exc)
        Finally
            ' Closes the stream on the failure path as well, since an exception skips the Close
            ' calls in the Try block.
            If Not IsNothing(fs) Then fs.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Chains to Sub New first, so the schema is in place before GetAll reads the data file into
    ''' it.
    ''' </summary>
    Sub New(ByVal DataFilePath As String)
        Me.New()
        msDataFile = DataFilePath
        GetAll()
    End Sub
#Region "Category Table"
    ''' <summary>
    ''' Adds a category by name and returns its id column once the row has been added, or -1 after
    ''' showing the error.
    ''' </summary>
    Public Function AddCategory(ByVal sCategoryName As String, ByVal bSaveFile As Boolean) As Integer
        Try
            Dim newRow As DataRow = ds.Tables(CatTable).NewRow()
            newRow.Item("name") = sCategoryName
            ds.Tables(CatTable).Rows.Add(newRow)
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return newRow.Item("id")
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return -1
        End Try
    End Function
    Public Function EditCategory(ByVal iId As Integer, ByVal sCategoryName As String, ByVal bSaveFile As Boolean) As Boolean
        Try
            ' The id filter is numeric and unquoted, for example iId 4 gives id=4.
            Dim rows As DataRow() = ds.Tables(CatTable).Select("id=" & iId)
            rows(0).BeginEdit()
            rows(0).Item("name") = sCategoryName
            rows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' Removing a category also resets the notes that used it. For example, deleting id 3 sets
    ''' category to -1 on every note whose category is 3, so no note points to a missing category.
    ''' </summary>
    Public Function DeleteCategory(ByVal iId As Integer, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim rows As DataRow() = ds.Tables(CatTable).Select("id=" & iId)
            rows(0).Delete()
            Dim rowsRecords As DataRow() = ds.Tables(TableName).Select("category=" & iId)
            For Each dr As DataRow In rowsRecords
                dr.Item("category") = -1
            Next
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns 0 when the table is missing or the lookup fails, because the exception is swallowed.
    ''' </summary>
    Public Function GetCount() As Integer
        Dim iCount As Integer = 0
        Try
            iCount = ds.Tables(TableName).Rows.Count
        Catch
        End Try
        Return (iCount)
    End Function

    ''' <summary>
    ''' Changes only the category column of the note whose key equals dataKey. If no such note
    ''' exists, rows(0) throws, and the method shows the error and returns False.
    ''' </summary>
    Public Function ChangeCategory(ByVal dataKey As Integer, ByVal newCategory As Integer, ByVal bSaveFile As Boolean) As Boolean
        Try
            Dim rows As DataRow() = ds.Tables(TableName).Select("key=" & dataKey)
            rows(0).BeginEdit()
            rows(0).Item("category") = newCategory
            rows(0).EndEdit()
            ds.AcceptChanges()
            If bSaveFile Then SaveFile()
            Return (True)
        Catch exc As Exception
            MsgBox(exc.Message, False)
            Return (False)
        End Try
    End Function

End Class
