''' <summary>
''' Holds the shared data and settings file names, the ID prefix, the image file filter, and
''' NOT_FOUND, the -1 that lookups return when nothing matches.
''' </summary>
Module modConstants

    Public Const RevisionLetter As String = ""
    Public Const NOT_FOUND As Short = -1

    'INI FILE STUFF
    Public SETTINGS_FILE As String
    Public Const INI_FILE As String = "Sonar3.ini"
    Public Const FILE_WORKS As String = "stories.dat"
    Public Const FILE_SUBS As String = "subs.dat"
    Public Const FILE_MARKETS As String = "markets.dat"

    Public Const FILE3_DATA As String = "sonar3_data.sonar3"

    Public Const ID_PREFIX As String = "ID_"

    Public Const ImageExtensions As String = "*.jpg;*.gif;*.bmp;*.png"

End Module
