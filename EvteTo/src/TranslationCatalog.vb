''' <summary>
''' Holds one public string-to-string Dictionary, Entries, which is Nothing until assigned.
''' </summary>
Public NotInheritable Class TranslationCatalog

    Public [Entries] As Dictionary(Of String, String)

End Class
