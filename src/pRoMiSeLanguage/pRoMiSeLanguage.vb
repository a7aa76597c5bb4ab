Imports System.IO
Imports System.Xml.Linq

Namespace pRoMiSeLanguage

    Public Class Language_Data
        Public Lang As String = ""
    End Class

    Public Class pRoMiSeLanguage

        'The texts of one section of a page in one language, ordered by item; itemID -1 gives all items
        Public Shared Function ListLangInfo(ByVal pageID As Integer, ByVal sectionID As Integer, ByVal itemID As Integer, ByVal langID As Integer, ByVal langPath As String) As List(Of Language_Data)
            Dim doc As XDocument = XDocument.Load(langPath.Replace("\"c, Path.DirectorySeparatorChar))
            Return (From t In doc.Root.Elements("Text")
                    Where CInt(t.@Page) = pageID And CInt(t.@Section) = sectionID And CInt(t.@LangID) = langID And (itemID = -1 Or CInt(t.@Item) = itemID)
                    Order By CInt(t.@Item)
                    Select New Language_Data With {.Lang = t.Value}).ToList()
        End Function

    End Class

End Namespace
