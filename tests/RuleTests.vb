Imports System.IO
Imports POSInventoryPOROModule
Imports Xunit

Public Class RuleTests

    <Fact>
    Public Sub PrefinishMaterialsAreSummedPerRawMaterialAndOtherMaterialsLeftOut()
        ' Site.Connection loads the test data before opening, so the prefinish standards exist.
        Dim objCnn = Connection()
        Dim objInv As New POSInventoryPOROModule.POSInventoryPOROModule(New POSMySQL.POSControl.CDBUtil(), objCnn, 2, 901, 2)
        Dim docBatch As New DocumentBatch_Data
        ' 9104 (x2) and 9105 (x3) are prefinishes, and 9103 has no standard rows.
        For Each material In {New MaterialDisplay_Data With {.MaterialData = New Material_Data With {.MaterialID = 9104}, .TotalDisplayAmount = 2},
                              New MaterialDisplay_Data With {.MaterialData = New Material_Data With {.MaterialID = 9105}, .TotalDisplayAmount = 3},
                              New MaterialDisplay_Data With {.MaterialData = New Material_Data With {.MaterialID = 9103}, .TotalDisplayAmount = 7}}
            docBatch.MaterialList.Add(material)
        Next
        Dim listMaterials As New List(Of PrefinishStandardMaterial_Data)

        ' With includeNotPrefinish False, 9103 is dropped. With sumByMaterial True, chicken merges
        ' to 2.5x2 + 1x3 = 8.0, and carrot is 1.25x2 = 2.5. The order follows first appearance.
        Assert.True(objInv.PrefinishDocument_StandardMaterialFromDocumentBatch(docBatch, False, True, listMaterials, ""))
        objCnn.Close()
        Assert.Equal({"T-M01 8.0", "T-V01 2.5"}, listMaterials.Select(Function(m) m.MaterialData.MaterialCode & " " & m.StandardDisplayAmount.ToString("0.0")))
    End Sub

    <Fact>
    Public Sub LanguageTextsAreOneSectionOfOnePageAndLanguageInItemOrder()
        Dim path As String = IO.Path.GetTempFileName()
        ' Only the first two elements match page 1, section 1, language 2, and the others differ
        ' in section, page or language. The two are written out of item order to test the sorting.
        File.WriteAllText(path, "<Languages><Text Page=""1"" Section=""1"" Item=""1"" LangID=""2"">b</Text><Text Page=""1"" Section=""1"" Item=""0"" LangID=""2"">a</Text>" &
            "<Text Page=""1"" Section=""2"" Item=""0"" LangID=""2"">x</Text><Text Page=""2"" Section=""1"" Item=""0"" LangID=""2"">y</Text><Text Page=""1"" Section=""1"" Item=""0"" LangID=""1"">z</Text></Languages>")

        Assert.Equal({"a", "b"}, pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(1, 1, -1, 2, path).Select(Function(t) t.Lang))
        ' itemID 1 keeps item 1 alone.
        Assert.Equal({"b"}, pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(1, 1, 1, 2, path).Select(Function(t) t.Lang))
        File.Delete(path)
    End Sub

End Class
