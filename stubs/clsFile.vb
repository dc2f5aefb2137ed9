' Stand-in for the maker's SJVars file helpers (cFile): paths, text files and the desktop's
' handler for opening files and addresses.
Imports System.IO
Imports System.Text

Namespace SJVars

    Public Class clsFile
        ''' <summary>
        ''' Project files declare iso-8859-1, so text is read and written as Latin-1.
        ''' </summary>
        Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

        Public Function PathCombine(ByVal Path1 As String, ByVal Path2 As String) As String
            Return Path.Combine(Path1, Path2)
        End Function

        Public Function PathOnly(ByVal Filename As String) As String
            If String.IsNullOrEmpty(Filename) Then Return ""
            Return Path.GetDirectoryName(Filename)
        End Function

        Public Function FileOnly(ByVal Filename As String) As String
            If String.IsNullOrEmpty(Filename) Then Return ""
            Return Path.GetFileName(Filename)
        End Function

        Public Function FileWithoutExt(ByVal Filename As String) As String
            If String.IsNullOrEmpty(Filename) Then Return ""
            Return Path.ChangeExtension(Filename, Nothing)
        End Function

        Public Function AddSlashIfMissing(ByVal Folder As String) As String
            If Folder.EndsWith("/") Or Folder.EndsWith("\") Then Return Folder
            Return Folder & Path.DirectorySeparatorChar
        End Function

        Public Function FileExists(ByVal Filename As String) As Boolean
            Return File.Exists(Filename)
        End Function

        Public Function FolderExists(ByVal Folder As String) As Boolean
            Return Directory.Exists(Folder)
        End Function

        Public Function MkMissingDir(ByVal Folder As String) As Boolean
            Try
                Directory.CreateDirectory(Folder)
                Return True
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        Public Function LoadTextFile(ByVal Filename As String, ByRef Text As String) As Boolean
            Text = ""
            If Not File.Exists(Filename) Then Return False
            Try
                Text = File.ReadAllText(Filename, Latin1)
                Return True
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Nothing when the file can't be opened.
        ''' </summary>
        Public Function OpenOutputStream(ByVal Filename As String) As StreamWriter
            Try
                Return New StreamWriter(Filename, False, Latin1)
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes the text, clearing a read-only flag on an existing file first.
        ''' </summary>
        Public Function WriteAsciiForced(ByVal Filename As String, ByVal Text As String) As Boolean
            Try
                If File.Exists(Filename) Then File.SetAttributes(Filename, FileAttributes.Normal)
                File.WriteAllText(Filename, Text, Encoding.ASCII)
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Sub EraseFile(ByVal Filename As String)
            Try
                If File.Exists(Filename) Then File.Delete(Filename)
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Public Function CopyFile(ByVal Source As String, ByVal Dest As String) As Boolean
            Try
                File.Copy(Source, Dest, True)
                Return True
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Opens a file, folder or address with the desktop's handler. Never throws.
        ''' </summary>
        Public Sub RunFile(ByVal Filename As String)
            Try
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    ' Mono's shell execute finds no handler there, so the desktop's opener is called.
                    Process.Start("xdg-open", """" & Filename & """")
                Else
                    Dim Info As New ProcessStartInfo(Filename)
                    Info.UseShellExecute = True
                    Process.Start(Info)
                End If
                clsShared.cLog.AddAction("Opened " & Filename)
            Catch ex As Exception
                clsShared.cLog.AddAction("Unable to open " & Filename & ": " & ex.Message)
                clsShared.cLog.WriteActionsToLog()
            End Try
        End Sub

        ''' <summary>
        ''' One line per row, the column headers first when WithHeaders is True. False when the
        ''' file can't be written.
        ''' </summary>
        Public Function ExportListviewToCSV(ByVal Filename As String, ByVal List As ListView, ByVal WithHeaders As Boolean) As Boolean
            Try
                Using Writer As New StreamWriter(Filename, False)
                    Dim Cells As New List(Of String)
                    If WithHeaders Then
                        For Each Column As ColumnHeader In List.Columns
                            Cells.Add(CsvField(Column.Text))
                        Next
                        Writer.WriteLine(String.Join(",", Cells))
                    End If
                    For Each Item As ListViewItem In List.Items
                        Cells.Clear()
                        For Each Cell As ListViewItem.ListViewSubItem In Item.SubItems
                            Cells.Add(CsvField(Cell.Text))
                        Next
                        Writer.WriteLine(String.Join(",", Cells))
                    Next
                End Using
                Return True
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        Private Function CsvField(ByVal Text As String) As String
            If Text.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return Text
            Return """" & Text.Replace("""", """""") & """"
        End Function
    End Class

End Namespace
