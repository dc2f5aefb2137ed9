' Stand-in for the maker's SJVars tag helpers (cHtml): writes and reads the tagged values of the
' .sonar3 project file, and turns Sonar2's fixed byte fields into text.
Imports System.Globalization
Imports System.Text

Namespace SJVars

    ''' <summary>
    ''' Each Enclose* writes a value between two tags and the matching Extract* reads it back
    ''' exactly. A missing tag gives "", 0, False or the OLE zero date.
    ''' </summary>
    Public Class clsHtml
        Private Const DateFormat As String = "yyyy-MM-ddTHH:mm:ss.fffffff"

        ''' <summary>
        ''' The first OpenTag ... CloseTag section, tags included; "" when there is none.
        ''' </summary>
        Public Function ExtractWithTags(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Dim Inner As String = Between(Data, OpenTag, CloseTag)
            If Inner Is Nothing Then Return ""
            Return OpenTag & Inner & CloseTag
        End Function

        ''' <summary>
        ''' Splits what stands between OpenTag and CloseTag into pieces, each ending before an
        ''' ItemCloseTag.
        ''' </summary>
        Public Sub ExtractXMLArray(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String, ByVal ItemCloseTag As String, ByRef Items() As String)
            Dim Inner As String = Between(Data, OpenTag, CloseTag)
            If Inner Is Nothing Then Inner = ""
            Items = Split(Inner, ItemCloseTag, , CompareMethod.Text)
        End Sub

        Public Function ExtractString(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Dim Value As String = Between(Data, OpenTag, CloseTag)
            If Value Is Nothing Then Return ""
            Return Net.WebUtility.HtmlDecode(Value)
        End Function

        Public Function ExtractInt(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As Long
            Dim Value As Long
            Long.TryParse(Trim(Between(Data, OpenTag, CloseTag)), NumberStyles.Integer, CultureInfo.InvariantCulture, Value)
            Return Value
        End Function

        Public Function ExtractFloat(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As Double
            Dim Value As Double
            Double.TryParse(Trim(Between(Data, OpenTag, CloseTag)), NumberStyles.Float, CultureInfo.InvariantCulture, Value)
            Return Value
        End Function

        Public Function ExtractBoolean(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As Boolean
            Return String.Equals(Trim(Between(Data, OpenTag, CloseTag)), "True", StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function ExtractDate(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As Date
            Dim Value As Date
            If Date.TryParseExact(Trim(Between(Data, OpenTag, CloseTag)), DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, Value) Then Return Value
            Return Date.FromOADate(0)
        End Function

        Public Function EncloseString(ByVal Value As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Return OpenTag & HtmlEncode(Value) & CloseTag
        End Function

        Public Function EncloseInt(ByVal Value As Long, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Return OpenTag & Value.ToString(CultureInfo.InvariantCulture) & CloseTag
        End Function

        Public Function EncloseFloat(ByVal Value As Double, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Return OpenTag & Value.ToString("R", CultureInfo.InvariantCulture) & CloseTag
        End Function

        Public Function EncloseBool(ByVal Value As Boolean, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Return OpenTag & IIf(Value, "True", "False") & CloseTag
        End Function

        Public Function EncloseDate(ByVal Value As Date, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Return OpenTag & Value.ToString(DateFormat, CultureInfo.InvariantCulture) & CloseTag
        End Function

        ''' <summary>
        ''' Escapes markup characters, and every character past ASCII as a numeric entity, so the
        ''' text survives a Latin-1 file whole.
        ''' </summary>
        Public Function HtmlEncode(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Dim sb As New StringBuilder
            For Each c As Char In Text
                Select Case c
                    Case "&"c : sb.Append("&amp;")
                    Case "<"c : sb.Append("&lt;")
                    Case ">"c : sb.Append("&gt;")
                    Case """"c : sb.Append("&quot;")
                    Case Else
                        If AscW(c) > 126 Then sb.Append("&#" & AscW(c) & ";") Else sb.Append(c)
                End Select
            Next
            Return sb.ToString
        End Function

        ''' <summary>
        ''' A fixed-length text field: Latin-1, ending at the first NUL, trailing spaces dropped.
        ''' </summary>
        Public Function ByteArrayToString(ByVal Bytes() As Byte) As String
            Dim Text As String = Encoding.GetEncoding(28591).GetString(Bytes)
            Dim Nul As Integer = Text.IndexOf(ChrW(0))
            If Nul >= 0 Then Text = Text.Substring(0, Nul)
            Return Text.TrimEnd(" "c)
        End Function

        ''' <summary>
        ''' Nothing when either tag is missing.
        ''' </summary>
        Private Function Between(ByVal Data As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            Dim First As Integer = Data.IndexOf(OpenTag, StringComparison.OrdinalIgnoreCase)
            If First < 0 Then Return Nothing
            First += OpenTag.Length
            Dim Last As Integer = Data.IndexOf(CloseTag, First, StringComparison.OrdinalIgnoreCase)
            If Last < 0 Then Return Nothing
            Return Data.Substring(First, Last - First)
        End Function
    End Class

End Namespace
