' Stand-in for the maker's Spacejock update service. It fetches the version text from the links
' it is given (http or file addresses, built by cWWW from the UpdateURL setting), compares it
' with the running version and can download the update file from the same place.
Imports System.IO
Imports System.Net
Imports SJVars

Namespace Spacejock

    Public Class frmUpdater
        Inherits Form

        Public Event NewVersionAvailable(ByVal VersionString As String)
        Public Event Finished()
        Public Event Status(ByVal Message As String)
        Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)

        Private cSettings As clsSettings
        Private cLog As clsLog
        Private LogStatus As Boolean
        Private lblVersion As New Label
        Private txtDetails As New TextBox
        Private WithEvents cmdDownload As New Button
        Private WithEvents cmdClose As New Button
        Private DownloadURL As String
        Private DownloadFolder As String
        Private DownloadFile As String

        ''' <summary>
        ''' LogStatusMessages also writes each status message to the log.
        ''' </summary>
        Public Sub New(ByVal Settings As clsSettings, ByVal Log As clsLog, ByVal LogStatusMessages As Boolean)
            cSettings = Settings
            cLog = Log
            LogStatus = LogStatusMessages
            lblVersion.SetBounds(10, 10, 400, 24)
            txtDetails.Multiline = True
            txtDetails.ReadOnly = True
            txtDetails.ScrollBars = ScrollBars.Vertical
            txtDetails.SetBounds(10, 40, 400, 160)
            cmdDownload.Text = "Download"
            cmdDownload.SetBounds(220, 210, 90, 28)
            cmdClose.Text = "Close"
            cmdClose.SetBounds(320, 210, 90, 28)
            Controls.AddRange(New Control() {lblVersion, txtDetails, cmdDownload, cmdClose})
            Text = "Update"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Drawing.Size(420, 248)
        End Sub

        ''' <summary>
        ''' True when the NoAutoUpdateCheck setting turns the automatic check off.
        ''' </summary>
        Public Function NoAutoCheck() As Boolean
            Return cSettings.sGet("NoAutoUpdateCheck", "False") = "True"
        End Function

        ''' <summary>
        ''' True when the last check is a day or more old, or there was none.
        ''' </summary>
        Public Function DoCheckNow() As Boolean
            Dim Last As Date
            If Not Date.TryParse(cSettings.sGet("LastUpdateCheck", ""), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Last) Then Return True
            Return Now.Subtract(Last).TotalDays >= 1
        End Function

        Public Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal URL As String, ByVal DetailsURL As String, ByVal UpdFile As String, ByVal SaveToFolder As String, ByVal CurrentVersion As String, ByVal ProductName As String)
            Dim Offered As Version = Nothing
            cSettings.sSet("LastUpdateCheck", Now.ToString("s", Globalization.CultureInfo.InvariantCulture))
            SetStatus("Checking for an update to " & ProductName & "...")
            Try
                Using Client As New WebClient
                    Offered = New Version(Trim(Client.DownloadString(URL)))
                End Using
            Catch ex As Exception
                SetStatus("Update check failed: " & ex.Message)
                RaiseEvent Finished()
                Exit Sub
            End Try

            Dim Newer As Boolean = Offered > New Version(CurrentVersion)
            If Newer Then
                SetStatus(ProductName & " " & Offered.ToString & " is available (you have " & CurrentVersion & ")")
                RaiseEvent NewVersionAvailable(ProductName & " " & Offered.ToString)
            Else
                SetStatus("No update: " & ProductName & " " & CurrentVersion & " is the latest version")
            End If

            If Not SuppressForm Then
                DownloadURL = URL.Substring(0, URL.LastIndexOf("/"c) + 1) & UpdFile
                DownloadFolder = SaveToFolder
                DownloadFile = UpdFile
                lblVersion.Text = "Offered: " & Offered.ToString & "    Yours: " & CurrentVersion
                txtDetails.Text = ""
                Try
                    Using Client As New WebClient
                        txtDetails.Text = Client.DownloadString(DetailsURL)
                    End Using
                Catch ex As Exception
                    txtDetails.Text = "No details: " & ex.Message
                End Try
                cmdDownload.Visible = Newer
                ShowDialog()
            End If
            RaiseEvent Finished()
        End Sub

        Private Sub cmdDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDownload.Click
            Try
                Using Client As New WebClient
                    Client.DownloadFile(DownloadURL, Path.Combine(DownloadFolder, DownloadFile))
                End Using
                SetStatus("Downloaded " & DownloadFile & "; it runs when you exit")
                RaiseEvent InstallFile(DownloadFolder, DownloadFile)
                Close()
            Catch ex As Exception
                SetStatus("Download failed: " & ex.Message)
            End Try
        End Sub

        Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
            Close()
        End Sub

        Private Sub SetStatus(ByVal Message As String)
            If LogStatus Then cLog.AddAction(Message)
            RaiseEvent Status(Message)
        End Sub
    End Class

End Namespace
