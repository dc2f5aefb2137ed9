' Stand-in for the maker's SJZip library: backs files up into a zip with the framework's zip
' classes.
Imports System.IO
Imports System.IO.Compression
Imports SJVars

Namespace SJZip

    Public Class clsBackup
        ''' <summary>
        ''' Writes each file that exists into a new zip at ZipFile, replacing an older one. Files
        ''' that are missing are logged and left out.
        ''' </summary>
        Public Function BackupToZip(ByVal Filenames As Collection, ByVal ZipFilename As String) As Boolean
            Try
                If File.Exists(ZipFilename) Then File.Delete(ZipFilename)
                Using Zip As ZipArchive = ZipFile.Open(ZipFilename, ZipArchiveMode.Create)
                    For Each Filename As String In Filenames
                        If File.Exists(Filename) Then
                            Zip.CreateEntryFromFile(Filename, Path.GetFileName(Filename))
                        Else
                            clsShared.cLog.AddAction("Backup: no file " & Filename)
                        End If
                    Next
                End Using
                Return True
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function
    End Class

End Namespace
