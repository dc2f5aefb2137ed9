Module modImport

	Public Sub ShowImportMessagebox()
		' Chr(13) & Chr(10) starts the format rules on a new line.
		MsgBox("Your data file must be comma delimited." & Chr(13) & Chr(10) & "It must contain a first row with 'MarketTitle, StoryTitle (or WorkTitle), DateSent' in any order. You can also have 'DateBack', 'Sale', 'StoryComment' (or 'WorkComment') and 'SubComment'. Other column headings will be ignored. Fields must not contain commas.")
	End Sub
End Module
