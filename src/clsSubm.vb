' Keeps the project's submissions in a Collection keyed by ID_PREFIX plus each IDCode, and defines
' the submission record itself. Lookups by ID or 1-based position hand back a blank clsSub instead
' of failing when nothing matches. Any submission added with an IDCode of zero or below gets a
' fresh unused random ID. WriteXML emits a SUBMISSIONS block of DataAsXML chunks, and
' CreateFromXML splits such a block back into chunks for clsSub.CreateFromXML to parse.
' ImportV2New reads the older fixed-length binary file and pulls long comments from per-submission
' text files.
Option Explicit On

Imports SJVars.clsShared
Imports System.Text

Friend Class clsSubs
    Implements System.Collections.IEnumerable

    Private Subs As New Collection

    Public ReadOnly Property Count() As Int16
        Get
            ' The count is narrowed to Short, so more than 32,767 submissions makes CType raise an
            ' overflow.
            Count = CType(Subs.Count, Short)
        End Get
    End Property

    ''' <summary>
    ''' An unknown ID yields a new blank clsSub with IDCode 0 rather than Nothing, so callers test
    ''' SubIDUsed or the returned IDCode.
    ''' </summary>
    Default Public ReadOnly Property SubByID(ByVal IDCode As Integer) As clsSub
        Get
            If SubIDUsed(IDCode) Then
                SubByID = Subs.Item(ID_PREFIX & CStr(IDCode))
            Else
                SubByID = New clsSub
            End If
        End Get
    End Property

    ''' <summary>
    ''' Positions are 1-based; an index above Count yields a blank clsSub, while 0 or a negative
    ''' index passes the check and Collection.Item raises an error.
    ''' </summary>
    Public ReadOnly Property SubByIndex(ByVal Index As Short) As clsSub
        Get
            If (Index > Subs.Count) Then
                SubByIndex = New clsSub
            Else
                SubByIndex = Subs.Item(Index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Because clsSub is a reference type, a generated ID is visible on the caller's object after
    ''' the call. Adding an ID that is already stored makes Collection.Add raise an error for the
    ''' duplicate key.
    ''' </summary>
    Public Sub AddSub(ByRef Submission As clsSub)
        If Submission.IDCode <= 0 Then
            Submission.IDCode = GenerateID()
        End If
        Subs.Add(Submission, ID_PREFIX & Submission.IDCode)
    End Sub

    Public Sub RemoveSubByID(ByVal IDCode As Integer)
        If SubIDUsed(IDCode) Then Subs.Remove(ID_PREFIX & CStr(IDCode))
    End Sub

    Public Sub RemoveSubByIndex(ByVal Index As Short)
        ' CInt makes the call use Remove's positional overload rather than the key overload.
        If Index <= Subs.Count Then Subs.Remove(CInt(Index))
    End Sub

    Public Sub Clear()
        Subs.Clear()
    End Sub

    ''' <summary>
    ''' Replaces the whole collection. The result stays True unless any statement raises; in that
    ''' case the error is logged, the result is set to False, and processing resumes at the next
    ''' statement, so later chunks still load.
    ''' </summary>
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        On Error GoTo HandleErrors

        Dim Temp As clsSub
        Dim SubChunks() As String
        Dim CurChunk As Int32

        CreateFromXML = True
        Clear()

        ' Starts SubChunks as a one-element array so UBound has something valid if ExtractXMLArray
        ' leaves it unchanged. The "dummy" element has no SUBMISSION tag, so the loop ignores it.
        SubChunks = Split("dummy", ",")

        'Split the file into its individual submission chunks
        cHtml.ExtractXMLArray(XMLData, "<SUBMISSIONS>", "</SUBMISSIONS>", "</SUBMISSION>", SubChunks)
        For CurChunk = 0 To UBound(SubChunks)
            ' Only chunks containing the opening tag, matched case-insensitively, become
            ' submissions; text after the last closing tag is skipped.
            If InStr(1, SubChunks(CurChunk), "<SUBMISSION>", vbTextCompare) > 0 Then
                Temp = New clsSub
                Temp.CreateFromXML(SubChunks(CurChunk))
                ' A positive stored IDCode is kept, so saved links from other data remain valid;
                ' zero gets a new random ID.
                AddSub(Temp)
            End If
        Next

        SubChunks = Nothing
        Exit Function
HandleErrors:
        CreateFromXML = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' Writes the block in Collection order, with each submission's lines coming from DataAsXML.
    ''' Returns False when the stream is Nothing or any write raises.
    ''' </summary>
    Public Function WriteXML(ByRef Outfile As IO.StreamWriter) As Boolean
        On Error GoTo HandleErrors

        Dim temp As clsSub
        WriteXML = True

        If Outfile Is Nothing Then
            cLog.LogEvent("Unable to write data ... output file is not open!")
            WriteXML = False
            Exit Function
        End If

        Outfile.WriteLine(vbTab & "<SUBMISSIONS>")
        For Each temp In Subs
            Outfile.WriteLine(temp.DataAsXML)
        Next temp

        Outfile.WriteLine(vbTab & "</SUBMISSIONS>")

        Exit Function
HandleErrors:
        WriteXML = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' The record count is the file length integer-divided by 334, so a 1,100-byte file yields 3
    ''' records covering bytes 1 to 1,002. Each record's fields are read in a fixed order, and the
    ''' byte arrays take exactly their declared lengths of 200 and 92. Records flagged as deleted
    ''' are read but not added.
    ''' </summary>
    Public Function ImportV2New(ByVal SubDatFile As String) As Boolean
        On Error GoTo HandleErrors
        ImportV2New = True

        Dim OldFileChan As Short
        Dim Deleted As Boolean
        Dim IDCode As Integer
        Dim WorkID As Integer
        Dim MarketID As Integer
        Dim DateSent As Date
        Dim DateBack As Date
        Dim Sale As Boolean
        Dim Published As Boolean
        Dim Payment As Decimal
        Dim Comments() As Byte = New Byte(199) {}
        Dim Spare() As Byte = New Byte(91) {}

        Dim Data As String = ""
        Dim c As clsSub
        Dim SubCommentsFolder As String
        SubCommentsFolder = IO.Path.Combine(cFile.PathOnly(SubDatFile), "SubComments")

        'Read in the subs and add them to the database
        OldFileChan = FreeFile()
        FileOpen(OldFileChan, SubDatFile, OpenMode.Binary, OpenAccess.Read)
        Dim CurSub As Integer
        Dim NumberOfSubs As Integer
        ' Records are a fixed 334 bytes, and a trailing part record is not read.
        NumberOfSubs = LOF(OldFileChan) \ 334

        For CurSub = 1 To NumberOfSubs
            c = New clsSub
            'Read in the data
            Seek(OldFileChan, (CurSub - 1) * 334 + 1)
            FileGet(OldFileChan, Deleted)
            FileGet(OldFileChan, IDCode)
            FileGet(OldFileChan, WorkID)
            FileGet(OldFileChan, MarketID)
            FileGet(OldFileChan, Comments)
            FileGet(OldFileChan, DateSent)
            FileGet(OldFileChan, DateBack)
            FileGet(OldFileChan, Sale)
            FileGet(OldFileChan, Published)
            FileGet(OldFileChan, Payment)
            FileGet(OldFileChan, Spare)

            'Copy into the new clsSub object
            c.IDCode = IDCode
            c.Comments = cHtml.ByteArrayToString(Comments)
            c.DateSent = DateSent
            c.Dateback = DateBack
            c.Payment = CDbl(Payment)
            c.MarketID = MarketID
            c.Published = Published
            c.Sale = Sale
            c.WorkID = WorkID

            'Now we need to handle the TXT files being located in a memo.
            cFile.LoadTextFile(IO.Path.Combine(SubCommentsFolder, "SUB" & IDCode & ".txt"), Data)
            ' The side file's text is used only when the fixed comment field is blank or a single
            ' dash.
            If Trim(c.Comments) = "" Or Trim(c.Comments) = "-" Then
                c.Comments = Data
            End If

            If Not Deleted Then AddSub(c)
        Next CurSub
        ' Because the error handler resumes at the next statement, the loop still ends here after
        ' a failed read.
        FileClose(OldFileChan)
        Exit Function
HandleErrors:
        ImportV2New = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function


    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Lets For Each walk the submissions in Collection order, as MarkWorksSoldPublished does.
        GetEnumerator = Subs.GetEnumerator()
    End Function

    Public Function SubIDUsed(ByVal ID As Integer) As Boolean
        SubIDUsed = Subs.Contains(ID_PREFIX & ID)
    End Function

    ''' <summary>
    ''' Keeps drawing random codes until one is not already a key, so the returned ID is unused at
    ''' the moment of return.
    ''' </summary>
    Private Function GenerateID() As Integer
        Dim RetVal As Integer
        Do
            ' Get a random number. There are 100,001 possible codes to pick from, so
            ' the chances of picking one that's already used is pretty low.
            RetVal = RandomIDCode()
            'Check that it's not currently used.
        Loop While SubIDUsed(RetVal)
        Return RetVal
    End Function
End Class

''' <summary>
''' One submission record, linked to its work and market only by WorkID and MarketID.
''' </summary>
Friend Class clsSub
    Private mvarIDCode As Integer 'Unique database ID - will never change
    Private mvarWorkID As Integer
    Private mvarMarketID As Integer
    Private mvarDateSent As Date
    Private mvarDateBack As Date
    Private mvarPayment As Double
    Private mvarSale As Boolean
    Private mvarPublished As Boolean
    Private mvarComments As String

    Public Property Published() As Boolean
        Get
            Published = mvarPublished
        End Get
        Set(ByVal value As Boolean)
            mvarPublished = value
        End Set
    End Property

    Public Property Sale() As Boolean
        Get
            Sale = mvarSale
        End Get
        Set(ByVal value As Boolean)
            mvarSale = value
        End Set
    End Property

    Public Property IDCode() As Integer
        Get
            IDCode = mvarIDCode
        End Get
        Set(ByVal value As Integer)
            mvarIDCode = value
        End Set
    End Property

    Public Property Dateback() As Date
        Get
            Dateback = mvarDateBack
        End Get
        Set(ByVal value As Date)
            mvarDateBack = value
        End Set
    End Property

    Public Property DateSent() As Date
        Get
            DateSent = mvarDateSent
        End Get
        Set(ByVal value As Date)
            mvarDateSent = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Comments = mvarComments
        End Get
        Set(ByVal value As String)
            mvarComments = value
        End Set
    End Property

    Public Property MarketID() As Integer
        Get
            MarketID = mvarMarketID
        End Get
        Set(ByVal value As Integer)
            mvarMarketID = value
        End Set
    End Property

    Public Property WorkID() As Integer
        Get
            WorkID = mvarWorkID
        End Get
        Set(ByVal value As Integer)
            mvarWorkID = value
        End Set
    End Property

    Public Property Payment() As Double
        Get
            Payment = mvarPayment
        End Get
        Set(ByVal value As Double)
            mvarPayment = value
        End Set
    End Property

    Public Sub Clear()
        ' Resets only the ID; the other fields keep their values until CreateFromXML overwrites
        ' them.
        mvarIDCode = 0 'Unique database ID - will never change
    End Sub

    ''' <summary>
    ''' Builds one tab-indented SUBMISSION element. The closing tag has no trailing newline because
    ''' WriteXML's WriteLine adds one. If an exception occurs, whatever was built so far is
    ''' returned.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim sb As New System.Text.StringBuilder
        Dim xmldata As String

        Try
            sb.AppendLine(vbTab & "<SUBMISSION>")
            xmldata = vbTab & vbTab & cHtml.EncloseInt(CLng(mvarIDCode), "<IDCode>", "</IDCode>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseInt(CLng(mvarWorkID), "<WorkID>", "</WorkID>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseInt(CLng(mvarMarketID), "<MarketID>", "</MarketID>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseDate(mvarDateSent, "<DateSent>", "</DateSent>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseDate(mvarDateBack, "<DateBack>", "</DateBack>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseFloat(mvarPayment, "<Payment>", "</Payment>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseBool(mvarSale, "<Sale>", "</Sale>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseBool(mvarPublished, "<Published>", "</Published>")
            sb.AppendLine(xmldata)
            xmldata = vbTab & vbTab & cHtml.EncloseString(mvarComments, "<Comments>", "</Comments>")
            sb.AppendLine(xmldata)
            sb.Append(vbTab & "</SUBMISSION>")
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Each field is found by its own tag, so tag order in the chunk does not matter. Any
    ''' extraction error is logged and skipped, which leaves that field at its previous or default
    ''' value. If the IDCode extraction fails, the ID stays at 0 from Clear, and AddSub then assigns
    ''' a new one.
    ''' </summary>
    Public Sub CreateFromXML(ByVal XMLData As String)
        On Error GoTo HandleErrors

        Clear()
        mvarIDCode = CInt(cHtml.ExtractInt(XMLData, "<IDCode>", "</IDCode>"))
        mvarSale = cHtml.ExtractBoolean(XMLData, "<Sale>", "</Sale>")
        mvarPublished = cHtml.ExtractBoolean(XMLData, "<Published>", "</Published>")

        mvarWorkID = CInt(cHtml.ExtractInt(XMLData, "<WorkID>", "</WorkID>"))
        mvarMarketID = CInt(cHtml.ExtractInt(XMLData, "<MarketID>", "</MarketID>"))
        mvarPayment = cHtml.ExtractFloat(XMLData, "<Payment>", "</Payment>")
        mvarDateSent = cHtml.ExtractDate(XMLData, "<DateSent>", "</DateSent>")
        mvarDateBack = cHtml.ExtractDate(XMLData, "<DateBack>", "</DateBack>")
        mvarComments = cHtml.ExtractString(XMLData, "<Comments>", "</Comments>")
        Exit Sub
HandleErrors:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub

End Class
