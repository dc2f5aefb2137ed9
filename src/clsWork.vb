' Holds one work's details (ID, title, text fields, file names and flags) and converts them to and
' from a tab-indented WORK XML fragment. DataAsXML writes the fragment, and CreateFromXML reads
' one back, with shared cHtml helpers handling each tagged field. CreateFromXML calls Clear first,
' so a field that fails to parse keeps its cleared value. Both methods log errors through cLog and
' carry on with the next statement instead of stopping.
Imports SJVars.clsShared

Friend Class clsWork

#Region "Variable & Property Definitions"
    ''' <summary>
    ''' New and Clear set this to -1, which marks a work with no ID yet; clsWorks.AddWork replaces
    ''' any ID of zero or below with a generated one.
    ''' </summary>
    Private mvarIDCode As Integer
    Private mvarTitle As String
    Private mvarComments As String
    Private mvarDescription As String
    Private mvarGenre As String
    Private mvarWords As String
    Private mvarTrunked As Boolean
    Private mvarFilename As String
    Private mvarImagefile As String
    ''' <summary>
    ''' EverSold and EverPublished start False, and neither DataAsXML nor CreateFromXML handles
    ''' them, so their values do not pass through the XML form.
    ''' </summary>
    Private mvarEverSold As Boolean
    Private mvarEverPublished As Boolean

    ''' <summary>
    ''' The defaults here differ from Clear in one field: Title starts as "Unknown" here but becomes
    ''' empty after Clear.
    ''' </summary>
    Public Sub New()
        mvarIDCode = -1
        mvarTitle = "Unknown"
        mvarComments = ""
        mvarDescription = ""
        mvarGenre = ""
        mvarWords = ""
        mvarTrunked = False
        mvarFilename = ""
        mvarImagefile = ""

    End Sub

    Public Property EverSold() As Boolean
        Get
            EverSold = mvarEverSold
        End Get
        Set(ByVal Value As Boolean)
            mvarEverSold = Value
        End Set
    End Property

    Public Property EverPublished() As Boolean
        Get
            EverPublished = mvarEverPublished
        End Get
        Set(ByVal Value As Boolean)
            mvarEverPublished = Value
        End Set
    End Property

    Public Property Trunked() As Boolean
        Get
            Trunked = mvarTrunked
        End Get
        Set(ByVal Value As Boolean)
            mvarTrunked = Value
        End Set
    End Property

    Public Property Words() As String
        Get
            Words = mvarWords
        End Get
        Set(ByVal Value As String)
            mvarWords = Value
        End Set
    End Property

    Public Property ImageFile() As String
        Get
            ImageFile = mvarImagefile
        End Get
        Set(ByVal Value As String)
            mvarImagefile = Value
        End Set
    End Property

    Public Property Filename() As String
        Get
            Filename = mvarFilename
        End Get
        Set(ByVal Value As String)
            mvarFilename = Value
        End Set
    End Property

    Public Property Genre() As String
        Get
            Genre = mvarGenre
        End Get
        Set(ByVal Value As String)
            mvarGenre = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mvarDescription
        End Get
        Set(ByVal Value As String)
            mvarDescription = Value
        End Set
    End Property

    Public Property IDCode() As Integer
        Get
            IDCode = mvarIDCode
        End Get
        Set(ByVal Value As Integer)
            mvarIDCode = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Comments = mvarComments
        End Get
        Set(ByVal Value As String)
            mvarComments = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Title = mvarTitle
        End Get
        Set(ByVal Value As String)
            mvarTitle = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Resets the fields before CreateFromXML fills them. Filename and ImageFile are not reset
    ''' here, but CreateFromXML assigns both right after calling this.
    ''' </summary>
    Public Sub Clear()
        mvarIDCode = -1
        mvarTitle = ""
        mvarComments = ""
        mvarDescription = ""
        mvarGenre = ""
        mvarTrunked = False
        mvarWords = ""
        mvarEverPublished = False
        mvarEverSold = False
    End Sub

#End Region

#Region "Import/Export Methods"
    ''' <summary>
    ''' Builds one WORK element with one line per field: IDCode is written as a plain number and the
    ''' other fields are wrapped by cHtml helpers. The text ends with a line break after the closing
    ''' tag. If a step raises an error, it is logged and Resume Next moves on to the following line,
    ''' so the returned text simply lacks that field's line.
    ''' </summary>
    Public Function DataAsXML() As String
        On Error GoTo errHandler

        Dim Data As New System.Text.StringBuilder
        Data.AppendLine(vbTab & "<WORK>")

        Data.AppendLine(vbTab & vbTab & "<IDCode>" & mvarIDCode & "</IDCode>")
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseBool(mvarTrunked, "<Trunked>", "</Trunked>"))
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseString(mvarTitle, "<Title>", "</Title>"))
        Data.AppendLine(cHtml.EncloseString(mvarDescription, "<Description>", "</Description>"))
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseString(mvarGenre, "<Genre>", "</Genre>"))
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseString(mvarFilename, "<Filename>", "</Filename>"))
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseString(mvarImagefile, "<ImageFile>", "</ImageFile>"))
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseString(mvarWords, "<Words>", "</Words>"))
        Data.AppendLine(vbTab & vbTab & cHtml.EncloseString(mvarComments, "<Comments>", "</Comments>"))

        Data.AppendLine(vbTab & "</WORK>")

        DataAsXML = Data.ToString

        Exit Function

errHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' Expects the text of a single WORK element and pulls out each field by its opening and
    ''' closing tags. Because Clear runs first, a failing extraction is skipped by Resume Next and
    ''' leaves the cleared value. For example, IDCode stays -1, which AddWork later replaces with a
    ''' new ID.
    ''' </summary>
    Public Sub CreateFromXML(ByVal XMLData As String)
        On Error GoTo errHandler

        Clear()

        mvarIDCode = cHtml.ExtractInt(XMLData, "<IDCode>", "</IDCode>")
        mvarTrunked = cHtml.ExtractBoolean(XMLData, "<Trunked>", "</Trunked>")
        mvarTitle = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDescription = cHtml.ExtractString(XMLData, "<Description>", "</Description>")
        mvarGenre = cHtml.ExtractString(XMLData, "<Genre>", "</Genre>")
        mvarWords = cHtml.ExtractString(XMLData, "<Words>", "</Words>")
        mvarFilename = cHtml.ExtractString(XMLData, "<Filename>", "</Filename>")
        mvarImagefile = cHtml.ExtractString(XMLData, "<ImageFile>", "</ImageFile>")
        mvarComments = cHtml.ExtractString(XMLData, "<Comments>", "</Comments>")

        Exit Sub
errHandler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Sub
#End Region

End Class
