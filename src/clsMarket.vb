' Holds the data for one market and converts it to and from a tab-indented MARKET text block.
' DataAsXML writes one child tag per field, with Address1 to Address4 for the address lines.
' CreateFromXML reads the same tag names back, so the two must change together. The constructor
' must run before anything else, because it allocates the address array that the indexer, Clear
' and both XML methods use. Errors in the XML methods are logged and execution resumes at the next
' statement.
Option Strict Off
Option Explicit On

Friend Class clsMarket
	
	'This class is responsible for holding information about Markets
	
	Private mvarIDCode As Integer
	Private mvarTitle As String
	Private mvarEditor As String
	Private mvarEmail As String
	Private mvarPhone As String
	Private mvarFax As String
	Private mvarURL As String
	Private mvarComments As String
	Private mvarGuidelines As String
	Private mvarLastUpdated As Date
	''' <summary>
	''' Allocated by New with indices 0 to 5; the XML methods and the fixed-record import in
	''' clsMarkets use indices 1 to 4.
	''' </summary>
	Private mvarAddress() As String
	
	Public Property LastUpdated() As Date
		Get
			LastUpdated = mvarLastUpdated
		End Get
		Set(ByVal Value As Date)
			mvarLastUpdated = Value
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
	
	Public Property Guidelines() As String
		Get
			Guidelines = mvarGuidelines
		End Get
		Set(ByVal Value As String)
			mvarGuidelines = Value
		End Set
	End Property
	
	Public Property URL() As String
		Get
			URL = mvarURL
		End Get
		Set(ByVal Value As String)
			mvarURL = Value
		End Set
	End Property
	
	''' <summary>
	''' Indexes straight into the address array, so valid indices are 0 to 5 and any other index
	''' raises an out-of-range error.
	''' </summary>
	Default Public Property Address(ByVal Index As Short) As String
		Get
			Address = mvarAddress(Index)
		End Get
		Set(ByVal Value As String)
			mvarAddress(Index) = Value
		End Set
	End Property
	
	Public Property Fax() As String
		Get
			Fax = mvarFax
		End Get
		Set(ByVal Value As String)
			mvarFax = Value
		End Set
	End Property
	
	Public Property Phone() As String
		Get
			Phone = mvarPhone
		End Get
		Set(ByVal Value As String)
			mvarPhone = Value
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
	
	Public Property Title() As String
		Get
			Title = mvarTitle
		End Get
		Set(ByVal Value As String)
			mvarTitle = Value
		End Set
	End Property
	
	Public Property Email() As String
		Get
			Email = mvarEmail
		End Get
		Set(ByVal Value As String)
			mvarEmail = Value
		End Set
	End Property
	
	Public Property Editor() As String
		Get
			Editor = mvarEditor
		End Get
		Set(ByVal Value As String)
			mvarEditor = Value
		End Set
	End Property
	
	''' <summary>
	''' An IDCode of -1 is zero or less, so AddMarket in clsMarkets will generate a new ID for it;
	''' the date resets to the OLE Automation base date, 30 December 1899.
	''' </summary>
	Public Sub Clear()
		'Initialize the market fields
		mvarIDCode = -1
		mvarAddress(0) = ""
		mvarAddress(1) = ""
		mvarAddress(2) = ""
		mvarAddress(3) = ""
		mvarComments = ""
		mvarEditor = ""
		mvarEmail = ""
		mvarFax = ""
		mvarGuidelines = ""
		mvarPhone = ""
		mvarTitle = ""
		mvarURL = ""
		mvarLastUpdated = Date.FromOADate(0)
	End Sub
	
	''' <summary>
	''' Appends one tab-indented line per field. Title and the address lines go through
	''' EncloseString, the other text fields are HtmlEncoded between literal tags, and IDCode is
	''' written as a plain number. The closing tag has no trailing newline because WriteXML writes
	''' the result with WriteLine.
	''' </summary>
	Public Function DataAsXML() As String
		On Error GoTo errHandler
		
		Dim Temp As String
		Dim s As String
		Dim i As Short
		
		Temp = vbTab & "<MARKET>" & vbNewLine
		
		s = vbTab & vbTab & "<IDCode>" & mvarIDCode & "</IDCode>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & SJVars.clsShared.cHtml.EncloseString(mvarTitle, "<Title>", "</Title>")
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<Editor>" & SJVars.clsShared.cHtml.HtmlEncode(mvarEditor) & "</Editor>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<Email>" & SJVars.clsShared.cHtml.HtmlEncode(mvarEmail) & "</Email>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<Phone>" & SJVars.clsShared.cHtml.HtmlEncode(mvarPhone) & "</Phone>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<URL>" & SJVars.clsShared.cHtml.HtmlEncode(mvarURL) & "</URL>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<Fax>" & SJVars.clsShared.cHtml.HtmlEncode(mvarFax) & "</Fax>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<Comments>" & SJVars.clsShared.cHtml.HtmlEncode(mvarComments) & "</Comments>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & "<Guidelines>" & SJVars.clsShared.cHtml.HtmlEncode(mvarGuidelines) & "</Guidelines>"
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		s = vbTab & vbTab & SJVars.clsShared.cHtml.EncloseDate(mvarLastUpdated, "<LastUpdated>", "</LastUpdated>")
		Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		
		' Array indices 1 to 4 become tags Address1 to Address4; indices 0 and 5 are never
		' written.
		For i = 1 To 4
			s = vbTab & vbTab & SJVars.clsShared.cHtml.EncloseString(mvarAddress(i), "<Address" & CStr(i) & ">", "</Address" & CStr(i) & ">")
			Temp = SJVars.clsShared.cText.JoinStrings(Temp, s & vbNewLine)
		Next 
		
		DataAsXML = Temp & vbTab & "</MARKET>"
		
exitHandler: 
		Exit Function
errHandler: 
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		' Resume Next continues after the failing statement, so one bad field is logged and the
		' rest of the element is still built.
		Resume Next
	End Function
	
	Public Sub CreateFromXML(ByVal XMLData As String)
		On Error GoTo errHandler
		
		Dim i As Short
		
		' Clear runs first, so a field whose extraction fails and is skipped by Resume Next keeps
		' its reset value, such as IDCode -1, rather than data from an earlier load.
		Clear()
		
		' These tag names must match those written by DataAsXML; IDCode is read as an integer,
		' LastUpdated as a date and the rest as strings.
		mvarIDCode = SJVars.clsShared.cHtml.ExtractInt(XMLData, "<IDCode>", "</IDCode>")
		
		mvarTitle = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Title>", "</Title>")
		mvarEditor = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Editor>", "</Editor>")
		mvarPhone = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Phone>", "</Phone>")
		mvarEmail = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Email>", "</Email>")
		mvarFax = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Fax>", "</Fax>")
		mvarURL = SJVars.clsShared.cHtml.ExtractString(XMLData, "<URL>", "</URL>")
		mvarComments = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Comments>", "</Comments>")
		mvarGuidelines = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Guidelines>", "</Guidelines>")
		mvarLastUpdated = SJVars.clsShared.cHtml.ExtractDate(XMLData, "<LastUpdated>", "</LastUpdated>")
		
		For i = 1 To 4
			mvarAddress(i) = SJVars.clsShared.cHtml.ExtractString(XMLData, "<Address" & CStr(i) & ">", "</Address" & CStr(i) & ">")
		Next 
		
exitHandler: 
		Exit Sub
errHandler: 
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
	End Sub
	
	
	
	Public Sub New()
		' Creates indices 0 to 5; without this, the address indexer, Clear and the XML methods
		' would fail on a Nothing array.
		ReDim mvarAddress(5)
	End Sub
End Class
