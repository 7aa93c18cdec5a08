Partial Module Translation

#Region "Common Strings"

    'What language ?         
    'ISO 639 should be used      with the two-letter code
    'The following table lists language codes defined by ISO 639-1.

    'Code Language
    'de    German/Deutsch
    'en     English
    'fr     French/Française
    'nl     Dutch
    'pl     Polish
    'ro     Romanian/Română
    'ru     Russian/Русский язык
    'tr     Turkish/Türkçe

    'Language files changed ?
    'Inform the author and he will upgrade the Language files for the next version
    '------------------------------------------------------------------
    '                  I N D E X  (Lines)

    'Name:              Lines:   

    ' EN.txt            000000 - 000650  = 0650  
    ' DE.txt            001000 - 001650  = 0650  
    ' FR.txt            002000 - 002650  = 0650  
    ' NL.txt            003000 - 003650  = 0650  
    ' TR.txt            004000 - 004650  = 0650  
    ' IT.txt            005000 - 005650  = 0650  
    ' PL.txt            006000 - 006650  = 0650  
    ' RO.txt            007000 - 007650  = 0650  
    ' RU.txt            008000 - 008650  = 0650  

    '------------------------------------------------------------------

    Public Lang(1500) As String '1501 is the number of Translations
    ''' <summary>
    ''' Keep this bound equal to Lang's so any index valid there is valid here. A smaller bound
    ''' makes a fallback lookup throw IndexOutOfRangeException, and unfilled slots stay Nothing.
    ''' </summary>
    Public LangEN(1500) As String 'If a translation fails we give an English translation
    ''' <summary>
    ''' Keep the same bound of 1500 so copying into Lang fills it element for element, indexes 0 to
    ''' 1500.
    ''' </summary>
    Public LangDE(1500) As String 'We need this array to copy it into the Language array

#End Region

    ' Named keys of the translation table
    Public Const x_StartRecorderForm_22 As Integer = 668
    Public Const x_EditAllMacroHotKeysDialog_5 As Integer = 721
    Public Const x_EditAllMacroHotKeys_9 As Integer = 710
    Public Const x_EditAllMacroHotKeys_10 As Integer = 711

End Module
