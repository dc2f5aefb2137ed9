''' <summary>
''' Imports submissions from a comma-delimited text file whose layout ShowImportMessagebox explains.
''' ImportSubs finds each column through ColumnOf on the header row and reads later rows through
''' FieldOf. Markets and works are matched by title and created when absent, so later rows reuse
''' them, and the project is saved once after all rows.
''' </summary>
Module modImport

	Public Sub ShowImportMessagebox()
		MsgBox("Your data file must be comma delimited." & Chr(13) & Chr(10) & "It must contain a first row with 'MarketTitle, StoryTitle (or WorkTitle), DateSent' in any order. You can also have 'DateBack', 'Sale', 'StoryComment' (or 'WorkComment') and 'SubComment'. Other column headings will be ignored. Fields must not contain commas.")
	End Sub

	''' <summary>
	''' Adds a submission for each row of the comma-delimited file that ShowImportMessagebox
	''' describes, adding each market and work that isn't there yet, then saves the project.
	''' </summary>
	Public Sub ImportSubs(ByVal Filename As String)
		Dim Data As String = ""
		Dim Lines() As String
		Dim Headers() As String
		Dim Fields() As String
		Dim i As Integer

		If Not cFile.LoadTextFile(Filename, Data) Then
			MsgBox("Unable to read " & Filename)
			Exit Sub
		End If
		' Dropping carriage returns before splitting on line feeds handles both Windows and Unix
		' line endings; row 0 is the header.
		Lines = Split(Replace(Data, vbCr, ""), vbLf)
		Headers = Split(Lines(0), ",")

		Dim colMarket As Integer = ColumnOf(Headers, "MarketTitle")
		Dim colWork As Integer = ColumnOf(Headers, "StoryTitle")
		If colWork < 0 Then colWork = ColumnOf(Headers, "WorkTitle")
		Dim colSent As Integer = ColumnOf(Headers, "DateSent")
		Dim colBack As Integer = ColumnOf(Headers, "DateBack")
		Dim colSale As Integer = ColumnOf(Headers, "Sale")
		Dim colWorkComment As Integer = ColumnOf(Headers, "StoryComment")
		If colWorkComment < 0 Then colWorkComment = ColumnOf(Headers, "WorkComment")
		Dim colSubComment As Integer = ColumnOf(Headers, "SubComment")

		Dim Missing As String = ""
		' Each check overwrites Missing, so when several required columns are absent the last
		' failing check is named, for example DateSent when both MarketTitle and DateSent are
		' absent.
		If colMarket < 0 Then Missing = "MarketTitle"
		If colWork < 0 Then Missing = "StoryTitle (or WorkTitle)"
		If colSent < 0 Then Missing = "DateSent"
		If Missing <> "" Then
			MsgBox("Nothing was imported: the first row of " & Filename & " has no '" & Missing & "' column.")
			ShowImportMessagebox()
			Exit Sub
		End If

		' Rows start at 1 to skip the header, and blank lines, such as the one a trailing line
		' feed leaves, are passed over without logging.
		For i = 1 To UBound(Lines)
			If Trim(Lines(i)) = "" Then Continue For
			Fields = Split(Lines(i), ",")
			Dim MarketTitle As String = FieldOf(Fields, colMarket)
			Dim WorkTitle As String = FieldOf(Fields, colWork)
			Dim DateBack As String = FieldOf(Fields, colBack)
			' Rows lacking a title, or with an unreadable DateSent or a non-empty DateBack that
			' isn't a date, are logged and skipped; the logged row number counts the header as row
			' 1.
			If MarketTitle = "" Or WorkTitle = "" Or Not IsDate(FieldOf(Fields, colSent)) Or Not (DateBack = "" Or IsDate(DateBack)) Then
				cLog.AddAction("Import: skipped row " & i + 1 & " of " & Filename & ": " & Lines(i))
				Continue For
			End If

			Dim cSub As New clsSub
			cSub.MarketID = cProject.MarketIDByTitle(MarketTitle)
			If cSub.MarketID = NOT_FOUND Then
				Dim cMarket As New clsMarket
				cMarket.Title = MarketTitle
				cProject.AddMarket(cMarket)
				cSub.MarketID = cMarket.IDCode
			End If
			cSub.WorkID = cProject.WorkIDByTitle(WorkTitle)
			If cSub.WorkID = NOT_FOUND Then
				Dim cWork As New clsWork
				cWork.Title = WorkTitle
				cProject.AddWork(cWork)
				cSub.WorkID = cWork.IDCode
			End If
			' A non-empty work comment replaces the work's comments, so a later row for the same
			' work overwrites an earlier one.
			If FieldOf(Fields, colWorkComment) <> "" Then cProject.WorkByID(cSub.WorkID).Comments = FieldOf(Fields, colWorkComment)

			cSub.DateSent = DateValue(FieldOf(Fields, colSent))
			' An empty DateBack is stored as frmSubEntry stores "no response".
			If DateBack = "" Then cSub.Dateback = Date.FromOADate(-1) Else cSub.Dateback = DateValue(DateBack)
			' The Sale match ignores case; any other value, including an empty or absent column,
			' leaves Sale unset.
			Select Case LCase(FieldOf(Fields, colSale))
				Case "yes", "true", "1"
					cSub.Sale = True
			End Select
			cSub.Comments = FieldOf(Fields, colSubComment)
			cProject.AddSub(cSub)
		Next i

		cProject.Save()
	End Sub

	''' <summary>
	''' The index of the named column, matched without regard to case; -1 when it isn't there.
	''' </summary>
	Private Function ColumnOf(ByVal Headers() As String, ByVal Name As String) As Integer
		Dim i As Integer
		For i = 0 To UBound(Headers)
			' Headers are trimmed and compared as text, so " storytitle" matches StoryTitle, and
			' the first matching column wins.
			If StrComp(Trim(Headers(i)), Name, CompareMethod.Text) = 0 Then Return i
		Next i
		Return NOT_FOUND
	End Function

	''' <summary>
	''' The trimmed field, or "" when the column is absent or the row is short.
	''' </summary>
	Private Function FieldOf(ByVal Fields() As String, ByVal Column As Integer) As String
		If Column < 0 Or Column > UBound(Fields) Then Return ""
		Return Trim(Fields(Column))
	End Function
End Module
