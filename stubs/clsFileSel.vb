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
        ''' A modal date picker. Cancel gives the OLE zero date, which callers take as no change.
        ''' </summary>
        Public Function GetDate(ByVal Prompt As String, ByVal DefaultDate As Date) As Date
            Using f As New Form, Picker As New DateTimePicker, OK As New Button, Cancel As New Button
                f.Text = Prompt
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.StartPosition = FormStartPosition.CenterScreen
                f.MinimizeBox = False
                f.MaximizeBox = False
                f.ClientSize = New Drawing.Size(300, 90)
                Picker.Format = DateTimePickerFormat.Long
                Picker.Value = DefaultDate
                Picker.SetBounds(10, 12, 280, 24)
                OK.Text = "OK"
                OK.DialogResult = DialogResult.OK
                OK.SetBounds(120, 52, 80, 28)
                Cancel.Text = "Cancel"
                Cancel.DialogResult = DialogResult.Cancel
                Cancel.SetBounds(210, 52, 80, 28)
                f.Controls.AddRange(New Control() {Picker, OK, Cancel})
                f.AcceptButton = OK
                f.CancelButton = Cancel
                If f.ShowDialog() <> DialogResult.OK Then Return Date.FromOADate(0)
                Return Picker.Value.Date
            End Using
        End Function
    End Class

End Namespace
