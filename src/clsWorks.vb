' Keeps the set of works in a Collection keyed by ID_PREFIX joined to each IDCode, so lookups,
' removals and duplicate checks all go through that key. Works enter through AddWork, which gives
' any work without a positive ID a random one not already in use. CreateFromXML and WriteXML read
' and write a WORKS block made of clsWork fragments, and ImportV2New loads works from fixed-size
' binary records. Errors in these loaders are logged, the result becomes False, and processing
' resumes.
Imports SJVars.clsShared

Friend Class clsWorks
    Implements IEnumerable

#Region "Variable & property Defs/Decs"

    ''' <summary>
    ''' Because keys are ID_PREFIX &amp; IDCode, two works with the same IDCode cannot both be
    ''' stored; positions are 1-based and follow insertion order.
    ''' </summary>
    Private Works As New Collection ' of Work objects

    Public ReadOnly Property Count() As Short
        Get
            Count = Works.Count
        End Get
    End Property

    ''' <summary>
    ''' For an ID not in the collection, this returns a new, unstored clsWork titled "Unknown" with
    ''' IDCode -1. Callers never get Nothing, but any changes made to that object are not kept.
    ''' </summary>
    Default Public ReadOnly Property WorkByID(ByVal IDCode As Integer) As clsWork
        Get
            If WorkIDUsed(IDCode) = True Then
                WorkByID = Works(ID_PREFIX & IDCode)
            Else
                WorkByID = New clsWork
                WorkByID.Title = "Unknown"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Index counts from 1. Any index above Count returns a new, unstored clsWork instead of
    ''' raising an error; for example, Index 4 with three works held.
    ''' </summary>
    Public ReadOnly Property WorkByIndex(ByVal Index As Short) As clsWork
        Get
            If Index > Works.Count Then
                WorkByIndex = New clsWork()
            Else
                WorkByIndex = Works(Index)
            End If
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' IDs of zero or below, including the -1 default, are replaced first. Collection.Add raises an
    ''' error when the key already exists, so a second work with the same positive IDCode is refused
    ''' and the error reaches the caller's handler.
    ''' </summary>
    Public Sub AddWork(ByRef Work As clsWork)
        If Work.IDCode <= 0 Then
            Work.IDCode = Me.GenerateID()
        End If
        Works.Add(Work, ID_PREFIX & Work.IDCode)
    End Sub

    ' Removes a work from the collection
    Public Sub RemoveWorkByID(ByVal IDCode As Integer)
        If WorkIDUsed(IDCode) = True Then Works.Remove(ID_PREFIX & IDCode)
    End Sub

    ''' <summary>
    ''' Errors such as an out-of-range index are ignored, so removing position 0 or a position past
    ''' the end does nothing.
    ''' </summary>
    Public Sub RemoveWorkByIndex(ByVal Index As Short)
        On Error Resume Next
        Works.Remove(Index)
    End Sub

    Public Sub Clear()
        ' Removing position 1 repeatedly empties the collection, because the remaining items shift
        ' down after each removal.
        While Works.Count > 0
            Works.Remove(1)
        End While
    End Sub

#End Region

#Region "Data Transfer Methods"

    ''' <summary>
    ''' Drops the works already held, then splits the WORKS block at each closing WORK tag and turns
    ''' each piece into a clsWork. Returns True unless an error was raised, such as a repeated
    ''' IDCode in AddWork; that work is then skipped and the rest still load.
    ''' </summary>
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        On Error GoTo errHandler

        Dim i As Integer

        CreateFromXML = True

        Clear()

        Dim saItems() As String = Split("dummy", ",")
        cHtml.ExtractXMLArray(XMLData, "<WORKS>", "</WORKS>", "</WORK>", saItems)
        For i = 0 To UBound(saItems)
            ' The check ignores case, and pieces without an opening WORK tag, such as text after
            ' the last closing tag, are skipped.
            If InStr(1, saItems(i), "<WORK>", CompareMethod.Text) > 0 Then
                Dim crntWork As New clsWork
                crntWork.CreateFromXML(saItems(i))
                AddWork(crntWork)
            End If
        Next
        Erase saItems

        Exit Function

errHandler:
        CreateFromXML = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' Writes the WORKS wrapper with each work's fragment inside it, in collection order, giving
    ''' the layout CreateFromXML reads back. When Outfile is Nothing, it logs the problem, writes
    ''' nothing and returns False.
    ''' </summary>
    Public Function WriteXML(ByRef Outfile As IO.StreamWriter) As Boolean

        On Error GoTo errHandler

        WriteXML = True

        If Outfile Is Nothing Then
            cLog.LogEvent("Unable to write data ... output file is not open!", False)
            WriteXML = False
            Exit Function
        End If

        Outfile.WriteLine(vbTab & "<WORKS>")
        Dim i As Short
        For i = 1 To Works.Count
            Outfile.WriteLine(Me.WorkByIndex(i).DataAsXML)
        Next
        Outfile.WriteLine(vbTab & "</WORKS>")

        Exit Function
errHandler:
        WriteXML = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' Reads 548-byte records and adds them to the works already held, without clearing first. The
    ''' six byte arrays take 540 bytes of each record, leaving 8 for Reserved, IDCode and Trunked.
    ''' Reserved is read only to move past it. A lone hyphen in Comments, Description, Genre or
    ''' Words becomes empty, while Title and Filename keep it.
    ''' </summary>
    Public Function ImportV2New(ByVal WorkDatFile As String) As Boolean
        On Error GoTo errHandler
        ImportV2New = True

        Dim Reserved As Boolean
        Dim IDCode As Integer
        Dim Title(79) As Byte
        Dim Comments(199) As Byte
        Dim Desc(119) As Byte
        Dim Genre(19) As Byte
        Dim Words(19) As Byte
        Dim Trunked As Boolean
        Dim Filename(99) As Byte

        Dim crntWork As clsWork

        Dim F As Short = FreeFile()
        FileOpen(F, WorkDatFile, OpenMode.Binary, OpenAccess.Read)

        ' For example, a 1644-byte file gives 3 records, and a trailing part record is not read.
        Dim numEntries As Integer = LOF(F) \ 548
        For i As Integer = 1 To numEntries
            crntWork = New clsWork
            ' Seek positions are 1-based, so record i starts at byte (i - 1) * 548 + 1; for
            ' example, record 3 starts at byte 1097.
            Seek(F, ((i - 1) * 548 + 1))
            FileGet(F, Reserved)
            FileGet(F, IDCode)
            crntWork.IDCode = IDCode
            FileGet(F, Title)
            crntWork.Title = cHtml.ByteArrayToString(Title)
            FileGet(F, Comments)
            crntWork.Comments = cHtml.ByteArrayToString(Comments)
            FileGet(F, Desc)
            crntWork.Description = cHtml.ByteArrayToString(Desc)
            FileGet(F, Genre)
            crntWork.Genre = cHtml.ByteArrayToString(Genre)
            FileGet(F, Words)
            crntWork.Words = cHtml.ByteArrayToString(Words)
            FileGet(F, Trunked)
            crntWork.Trunked = Trunked
            FileGet(F, Filename)
            crntWork.Filename = cHtml.ByteArrayToString(Filename)

            ' temporary measure until Sonar 2.02
            If crntWork.Comments = "-" Then crntWork.Comments = ""
            If crntWork.Description = "-" Then crntWork.Description = ""
            If crntWork.Genre = "-" Then crntWork.Genre = ""
            If crntWork.Words = "-" Then crntWork.Words = ""

            ' Positive IDs from the file are kept, so a repeated ID raises an error that is logged
            ' before the next record is read.
            AddWork(crntWork)
        Next i

        ' Because errors resume rather than exit, this close is still reached after a record
        ' fails.
        FileClose(F)

        Exit Function
errHandler:
        ' The error is logged, the import reports failure, and reading resumes with the next
        ' statement.
        ImportV2New = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next

    End Function
#End Region

#Region "IEnumerable Interface methods"

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = Works.GetEnumerator

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Draws random IDs until one is not already a key, so the result is unique within this
    ''' collection at the time of the call.
    ''' </summary>
    Private Function GenerateID() As Integer
        Dim ID As Integer
        Do
            ID = RandomIDCode()
        Loop While WorkIDUsed(ID)
        GenerateID = ID
    End Function

    Public Function WorkIDUsed(ByVal ID As Integer) As Boolean

        WorkIDUsed = Works.Contains(ID_PREFIX & ID)

    End Function

#End Region

End Class
