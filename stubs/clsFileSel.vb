' Stand-in for the maker's SJVars dialogs: file selection (cFileSel) and the date dialog
' (cGetDate). Each returns "" or a zero date when the user cancels.

Namespace SJVars

    Public Class clsFileSel
        Public Function AskForFilename(ByVal Title As String, ByVal Folder As String, ByVal Patterns As String) As String
            Return ShowDialog(New OpenFileDialog, Title, Folder, "", Patterns)
        End Function

        Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Patterns As String) As String
            Return ShowDialog(New SaveFileDialog, Title, Folder, DefaultName, Patterns)
        End Function

        Public Function GetFile(ByVal Folder As String, ByVal DefaultName As String, ByVal Title As String, ByVal Patterns As String) As String
            Return ShowDialog(New OpenFileDialog, Title, Folder, DefaultName, Patterns)
        End Function

        Public Function GetFile(ByVal Folder As String, ByVal Patterns As String) As String
            Return ShowDialog(New OpenFileDialog, "", Folder, "", Patterns)
        End Function

        ''' <summary>
        ''' Patterns such as "*.txt;*.csv" become the dialog's first filter, with all files
        ''' after it.
        ''' </summary>
        Private Function ShowDialog(ByVal Dialog As FileDialog, ByVal Title As String, ByVal Folder As String, ByVal DefaultName As String, ByVal Patterns As String) As String
            Using Dialog
                Dialog.Title = Title
                Dialog.InitialDirectory = Folder
                Dialog.FileName = DefaultName
                Dialog.Filter = Patterns & "|" & Patterns & "|*.*|*.*"
                If Dialog.ShowDialog() <> DialogResult.OK Then Return ""
                Return Dialog.FileName
            End Using
        End Function
    End Class

    Public Class clsGetDate
        ''' <summary>
        ''' A modal calendar. Cancel gives the OLE zero date, which callers take as no change.
        ''' </summary>
        Public Function GetDate(ByVal Prompt As String, ByVal DefaultDate As Date) As Date
            Using f As New Form, Picker As New MonthCalendar, OK As New Button, Cancel As New Button
                f.Text = Prompt
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.StartPosition = FormStartPosition.CenterParent
                f.MinimizeBox = False
                f.MaximizeBox = False
                Picker.MaxSelectionCount = 1
                Picker.SetDate(DefaultDate)
                Picker.Location = New Drawing.Point(10, 10)
                OK.Text = "OK"
                OK.DialogResult = DialogResult.OK
                Cancel.Text = "Cancel"
                Cancel.DialogResult = DialogResult.Cancel
                f.Controls.AddRange(New Control() {Picker, OK, Cancel})
                f.ClientSize = New Drawing.Size(Picker.Width + 20, Picker.Height + 55)
                OK.Location = New Drawing.Point(f.ClientSize.Width - 170, Picker.Bottom + 12)
                Cancel.Location = New Drawing.Point(f.ClientSize.Width - 85, Picker.Bottom + 12)
                f.AcceptButton = OK
                f.CancelButton = Cancel
                If f.ShowDialog() <> DialogResult.OK Then Return Date.FromOADate(0)
                Return Picker.SelectionStart
            End Using
        End Function
    End Class

End Namespace
