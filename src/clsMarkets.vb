' Keeps a set of markets in a Collection keyed by ID_PREFIX plus the IDCode, and loads or saves
' them as a whole. AddMarket gives a random unused ID to any market whose IDCode is zero or less
' before inserting it. The XML loader and the fixed-record importer both route each new market
' through AddMarket, so IDs are handled the same way on both paths. Lookups return a new market
' titled "Unknown" when the ID is absent or the index is above Count.
Option Strict Off
Option Explicit On

Friend Class clsMarkets
	Implements System.Collections.IEnumerable
	
	'This class is responsible for all common tasks realting to the clsMarket object
	
	Private Markets As Collection
	
	Public Sub New()
		Markets = New Collection
	End Sub
	
	Public ReadOnly Property Count() As Short
		Get
			Count = Markets.Count
		End Get
	End Property
	
	''' <summary>
	''' The blank market is a new object that is not stored in the collection, so changes made to it
	''' are not kept.
	''' </summary>
	Default Public ReadOnly Property MarketByID(ByVal ID As Integer) As clsMarket
		Get
			If MarketIDUsed(ID) Then
				MarketByID = Markets(ID_PREFIX & CStr(ID))
			Else
				MarketByID = BlankMarket
			End If
		End Get
	End Property
	
	''' <summary>
	''' Collection indices run from 1 to Count; an index above Count yields a blank market.
	''' </summary>
	Public ReadOnly Property MarketByIndex(ByVal Index As Short) As clsMarket
		Get
			If Index > Markets.Count Then
				MarketByIndex = BlankMarket
			Else
				MarketByIndex = Markets.Item(CInt(Index))
			End If
		End Get
	End Property
	
	
	Public Sub AddMarket(ByRef Market As clsMarket)
		On Error GoTo errHandler
		
		' Setting IDCode on the passed object lets the caller see the generated ID. A key already
		' in the collection makes Add fail, and the error is logged and the market left out.
		If Market.IDCode <= 0 Then Market.IDCode = GenerateID
		Markets.Add(Market, ID_PREFIX & CStr(Market.IDCode))
		
exitHandler: 
		Exit Sub
errHandler: 
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
	End Sub
	
	Public Sub RemoveMarketByID(ByVal IDCode As Integer)
		If MarketIDUsed(IDCode) Then
			Markets.Remove(ID_PREFIX & CStr(IDCode))
		End If
	End Sub
	
	
	Public Sub RemoveMarketByIndex(ByVal Index As Short)
		On Error Resume Next
		Markets.Remove(CInt(Index))
	End Sub
	
	Public Sub Clear()
		' Removing item 1 each time empties the collection, because the remaining items shift down
		' after each removal.
		While Markets.Count > 0
			Markets.Remove(1)
		End While
	End Sub
	
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		On Error GoTo errHandler
		
		Dim i As Integer
		Dim TempMarkets() As String
		
		CreateFromXML = True
		Clear()
		
		' A one-element placeholder keeps UBound valid if ExtractXMLArray leaves the array
		' unchanged; its only element, "dummy", has no MARKET tag and is skipped.
		TempMarkets = Split("dummy", ",")
		
		SJVars.clsShared.cHtml.ExtractXMLArray(XMLData, "<MARKETS>", "</MARKETS>", "</MARKET>", TempMarkets)
		
		For i = 0 To UBound(TempMarkets)
			' The tag test ignores case. Each matching piece gets its own clsMarket and keeps its
			' XML ID unless that ID is zero or less.
			If InStr(1, TempMarkets(i), "<MARKET>", CompareMethod.Text) > 0 Then
				Dim NewMarket As New clsMarket
				NewMarket.CreateFromXML(TempMarkets(i))
				AddMarket(NewMarket)
			End If
		Next 
		
		TempMarkets = Nothing
		
exitHandler: 
		Exit Function
errHandler: 
		' An error marks the load as failed, but Resume Next carries on, so markets after the
		' failing step may still be added.
		CreateFromXML = False
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
	End Function
	
	
	Public Function WriteXML(ByRef Outfile As System.IO.StreamWriter) As Boolean
		On Error GoTo errHandler
		
		Dim i As Short
		
		WriteXML = True
		
		' The writer is neither opened nor closed here; the caller owns it and must pass it in
		' open.
		If Outfile Is Nothing Then
			SJVars.clsShared.cLog.LogEvent("Unable to write data ... output file is not open!", False)
			WriteXML = False
			Exit Function
		End If
		
		Outfile.WriteLine(vbTab & "<MARKETS>")
		For i = 1 To Markets.Count
			Outfile.WriteLine(Me.MarketByIndex(i).DataAsXML)
		Next 
		Outfile.WriteLine(vbTab & "</MARKETS>")
		
exitHandler: 
		Exit Function
errHandler: 
		WriteXML = False
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
	End Function
	
	''' <summary>
	''' Reads fixed 976-byte records: Boolean 2 + Integer 4 (IDCode) + Title 80 + Editor 50 +
	''' Email 80 + Phone 30 + Fax 30 + URL 100 + four address lines of 50 + Comments 200 +
	''' Guidelines 200. A text field holding "-" is empty.
	''' </summary>
	Public Function ImportV2New(ByVal MarketDatFile As String) As Boolean
		On Error GoTo errHandler
		ImportV2New = True
		
		Const RecordSize As Integer = 976
		Dim Reserved As Boolean
		Dim IDCode As Integer
		Dim Title(79) As Byte
		Dim Editor(49) As Byte
		Dim Email(79) As Byte
		Dim Phone(29) As Byte
		Dim Fax(29) As Byte
		Dim URL(99) As Byte
		Dim Address(49) As Byte
		Dim Comments(199) As Byte
		Dim Guidelines(199) As Byte
		Dim i, Line As Short
		Dim crntMarket As clsMarket
		
		Dim F As Short = FreeFile()
		FileOpen(F, MarketDatFile, OpenMode.Binary, OpenAccess.Read)
		
		' Integer division drops any partial trailing record: a 2000-byte file yields two 976-byte
		' records, and its last 48 bytes are ignored.
		For i = 1 To LOF(F) \ RecordSize
			crntMarket = New clsMarket
			' Seek positions are 1-based, so record 2 starts at byte 977.
			Seek(F, (i - 1) * RecordSize + 1)
			FileGet(F, Reserved)
			FileGet(F, IDCode)
			crntMarket.IDCode = IDCode
			FileGet(F, Title)
			' The title skips the "-" to empty mapping that V2Text applies to the other text
			' fields.
			crntMarket.Title = SJVars.clsShared.cHtml.ByteArrayToString(Title)
			FileGet(F, Editor)
			crntMarket.Editor = V2Text(Editor)
			FileGet(F, Email)
			crntMarket.Email = V2Text(Email)
			FileGet(F, Phone)
			crntMarket.Phone = V2Text(Phone)
			FileGet(F, Fax)
			crntMarket.Fax = V2Text(Fax)
			FileGet(F, URL)
			crntMarket.URL = V2Text(URL)
			' One 50-byte buffer is reused for all four address lines, which fill indices 1 to 4.
			For Line = 1 To 4
				FileGet(F, Address)
				crntMarket.Address(Line) = V2Text(Address)
			Next 
			FileGet(F, Comments)
			crntMarket.Comments = V2Text(Comments)
			FileGet(F, Guidelines)
			crntMarket.Guidelines = V2Text(Guidelines)
			
			' Positive IDs from the file are kept; zero or negative ones are generated, and
			' AddMarket logs and drops duplicates.
			AddMarket(crntMarket)
		Next 
		
		FileClose(F)
		
exitHandler: 
		Exit Function
errHandler: 
		ImportV2New = False
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
	End Function
	
	' A Sonar2 text field, where "-" stands for empty
	Private Function V2Text(ByRef Field() As Byte) As String
		V2Text = SJVars.clsShared.cHtml.ByteArrayToString(Field)
		If V2Text = "-" Then V2Text = ""
	End Function
	
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		' Enumerates the stored markets in the order they were added, so callers can use For Each
		' over the set.
		Return Markets.GetEnumerator
	End Function
	
	'Generates a unique IDCode for new markets
	Private Function GenerateID() As Integer
		Dim ID As Integer
		
		'Generate random codes until an unused one is found
		Do 
			ID = modSubs.RandomIDCode()
		Loop While MarketIDUsed(ID)
		
		GenerateID = ID
	End Function
	
	'Checks whether a particular code is used in the Work Markets
	Public Function MarketIDUsed(ByVal ID As Integer) As Boolean
		MarketIDUsed = Markets.Contains(ID_PREFIX & CStr(ID))
	End Function
	
	Private Function BlankMarket() As clsMarket
		BlankMarket = New clsMarket
		BlankMarket.Title = "Unknown"
	End Function
End Class
