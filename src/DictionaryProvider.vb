' Keeps one message list per language, filled from a database table, and looks up a message by
' language and zero-based ID. Message loads the lists on first use. The letter and vowel strings
' list upper- and lower-case pairs across Latin, Greek and Cyrillic scripts.
Imports System.Collections.ObjectModel
Public Module DictionaryProvider
    Public Property AvailableDictionaries As Collection(Of Collection(Of String))
    Public ReadOnly AllVowels As String = "AaÄäĂăĄąEeĘęƏəIıİiÎîOoÓóÖöUuÜüΑαΕεΗηΙιΟουΩωАаЕеЁёЄєИиІіЇїОоУуЫыЭэЮюЯя"
    Public ReadOnly AllLetters As String = "AaÂâÄäĂăĄąBbCcĆćÇçDdEeĘęƏəFfGgĞğHhIıİiÎîJjKkLlŁłMmNnŃńÑñOoÓóÖöPpQqRrSsŚśȘșßßŞşTtȚțUuÜüVvWwXxYyZzŹźŻżΑαΒβΓγΔδΕεΖζΗηΘθΙιΚκΛλΜμΝνΞξΟοΠπΡρΣςΤτΥυΦφΧχΨψΩωАаБбВвГгҐґДдЕеЁёЄєЖжЗзИиЙйІіЇїКкЛлМмНнОоПпРрСсТтУуФфХхЦцЧчШшЩщЫыЬьЭэЮюЯя"

    ''' <summary>
    ''' Reading this before any load throws, because the collection is still Nothing.
    ''' </summary>
    Public ReadOnly Property DictionaryCount As Integer
        Get
            Return AvailableDictionaries.Count
        End Get
    End Property

    ''' <summary>
    ''' Creates 14 empty lists, one per real LanguagesEnum value, then adds each row's column 2 text
    ''' to the list named by column 1. A message ID is therefore the row's position within its
    ''' language.
    ''' </summary>
    Public Sub LoadDictionaries()
        AvailableDictionaries = New Collection(Of Collection(Of String))
        For Count As Integer = 1 To 14
            AvailableDictionaries.Add(New Collection(Of String))
        Next
        Using myTable As DataTable = DB_RetrieveDictionary()
            For RowCount As Integer = 0 To myTable.Rows.Count - 1
                AvailableDictionaries(CInt([Enum].Parse(GetType(LanguagesEnum), myTable.Rows(RowCount).Item(1)))).Add(CStr(myTable.Rows(RowCount).Item(2)))
            Next
        End Using
    End Sub

    Public Function Message(ID As Long, Optional Language As LanguagesEnum = LanguagesEnum.current) As String
        If AvailableDictionaries Is Nothing Then LoadDictionaries()
        ' current is not a list index, so it is turned into the UI language's enum value first.
        If Language = LanguagesEnum.current Then
            Return AvailableDictionaries(CInt([Enum].Parse(GetType(LanguagesEnum), UiLanguage)))(CInt(ID))
        Else
            Return AvailableDictionaries(Language)(CInt(ID))
        End If
    End Function
End Module
