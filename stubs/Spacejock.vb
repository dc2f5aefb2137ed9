' Stand-in for the maker's Spacejock library: the settings folder finder, the list view column
' sorter and the printable HTML report.
Imports System.IO
Imports System.Text
Imports SJVars

Namespace Spacejock

    Public Class clsFindSettingsFolder
        Private cLog As clsLog

        Public Sub New(ByVal Log As clsLog)
            cLog = Log
        End Sub

        ''' <summary>
        ''' The per-user folder named after the ini file (Sonar3.ini gives .../Sonar3), made
        ''' when MakeFolder is True.
        ''' </summary>
        Public Function FindSettingsFolder(ByVal IniName As String, ByVal MakeFolder As Boolean) As String
            Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Path.GetFileNameWithoutExtension(IniName))
            If MakeFolder Then clsShared.cFile.MkMissingDir(Folder)
            cLog.AddAction("Settings folder: " & Folder)
            Return Folder
        End Function
    End Class

    ''' <summary>
    ''' Orders list view rows by the text of one column; numbers compare as numbers.
    ''' </summary>
    Public Class clsListViewSort
        Implements IComparer

        Public SortColumn As Integer = 0
        Public Order As SortOrder = SortOrder.Ascending

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If Order = SortOrder.None Then Return 0
            Dim a As String = CellText(CType(x, ListViewItem))
            Dim b As String = CellText(CType(y, ListViewItem))
            Dim Result As Integer
            Dim na, nb As Double
            If Double.TryParse(a, na) And Double.TryParse(b, nb) Then
                Result = na.CompareTo(nb)
            Else
                Result = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
            End If
            If Order = SortOrder.Descending Then Result = -Result
            Return Result
        End Function

        Private Function CellText(ByVal Item As ListViewItem) As String
            If SortColumn >= Item.SubItems.Count Then Return ""
            Return Item.SubItems(SortColumn).Text
        End Function
    End Class

    ''' <summary>
    ''' An HTML page built piece by piece; Show writes it beside the settings file and opens it
    ''' in the browser, for printing.
    ''' </summary>
    Public Class clsReport
        Private cLog As clsLog
        Private cSettings As clsSettings
        Private Title As String
        Private Html As New StringBuilder

        Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings, ByVal ReportTitle As String)
            cLog = Log
            cSettings = Settings
            Title = ReportTitle
        End Sub

        ''' <summary>
        ''' Where Show writes the page.
        ''' </summary>
        Public ReadOnly Property ReportFile() As String
            Get
                Dim Folder As String = Path.GetTempPath()
                If cSettings.SettingsFile <> "" Then Folder = Path.GetDirectoryName(cSettings.SettingsFile)
                Return Path.Combine(Folder, Title & ".html")
            End Get
        End Property

        Public Sub AddTitle()
            Html.AppendLine("<h1>" & Encode(Title) & "</h1>")
        End Sub

        Public Sub AddBR(ByVal Count As Integer)
            For i As Integer = 1 To Count
                Html.AppendLine("<br>")
            Next
        End Sub

        Public Sub AddCentered(ByVal Text As String)
            Html.AppendLine("<p style=""text-align:center"">" & Encode(Text) & "</p>")
        End Sub

        Public Sub OpenTable(ByVal Style As String)
            Html.AppendLine("<table border=""1"" cellspacing=""0"" cellpadding=""3""" & StyleAttr(Style) & ">")
        End Sub

        Public Sub CloseTable()
            Html.AppendLine("</table>")
        End Sub

        Public Sub OpenRow(ByVal Style As String)
            Html.Append("<tr" & StyleAttr(Style) & ">")
        End Sub

        Public Sub CloseRow()
            Html.AppendLine("</tr>")
        End Sub

        Public Sub AddCell(ByVal Text As String, ByVal Style As String)
            Html.Append("<td" & StyleAttr(Style) & ">" & Encode(Text) & "</td>")
        End Sub

        Public Sub AddFooter(ByVal ProgName As String)
            Html.AppendLine("<p><small>Printed by " & Encode(ProgName) & " on " & Encode(FormatDateTime(Now, DateFormat.ShortDate)) & "</small></p>")
        End Sub

        Public Sub Show()
            Dim Page As String = "<!DOCTYPE html>" & vbNewLine & "<html><head><meta charset=""utf-8""><title>" & Encode(Title) & "</title></head><body>" & vbNewLine & Html.ToString & "</body></html>"
            Try
                File.WriteAllText(ReportFile, Page)
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Exit Sub
            End Try
            clsShared.cFile.RunFile(ReportFile)
        End Sub

        Private Function Encode(ByVal Text As String) As String
            Return Net.WebUtility.HtmlEncode(Text)
        End Function

        Private Function StyleAttr(ByVal Style As String) As String
            If Style = "" Then Return ""
            Return " style=""" & Encode(Style) & """"
        End Function
    End Class

End Namespace
