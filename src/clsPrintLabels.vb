Option Strict Off
Option Explicit On

Friend Class clsPrintLabels
	
	Private Const AddressLabelHeight As Double = 3.8
	Private Const AddressLabelWidth As Short = 14
	
	Private Subname As String
	Private Lines() As String
	Private CourierFont As String
	
	Public Sub New()
		
	End Sub
	
	''' <summary>
	''' Slot 0 of Lines is unused; the six label lines go in slots 1 to 6 in a fixed order.
	''' </summary>
	Public Sub PrintLabel(ByRef a As String, ByRef b As String, ByRef c As String, ByRef d As String, ByRef E As String, ByRef F As String)
		On Error GoTo ErrHandler
		
		'This subroutine prints the Address Labels for the selected submissions
		Dim i, k As Short
		Dim numLineToPrint As Short = 6
		
		ReDim Lines(numLineToPrint)
		Lines(1) = a 'get name
		Lines(2) = b 'get address
		Lines(3) = c 'get address
		Lines(4) = d 'get address
		Lines(5) = E 'get city,state, zip
		Lines(6) = F 'get phone
		
		'eliminate the lines with no information and move up
		For i = 1 To 5
			k = 1
			While Lines(i) = "-"
				Lines(i) = Lines(i + k)
				Lines(i + k) = "-"
				k = k + 1
				If k > (numLineToPrint - i) Then Exit While
			End While
		Next i
		
		'the lines at the end are now blank
		For i = 1 To numLineToPrint
			If Lines(i) = "-" Then
				Lines(i) = ""
			End If
		Next i
		
		DoPrint(Lines, numLineToPrint, 1)

		Exit Sub
ErrHandler: 
		SJVars.clsShared.cLog.AddAction(Err(), System.Reflection.MethodBase.GetCurrentMethod())
		Resume Next
		
	End Sub
	
	Private Sub DoPrint(ByRef Lines() As String, ByVal NumberLines As Object, ByVal NumberToPrint As Object)
		Dim LineString As String = ""
		
	End Sub
	
End Class
