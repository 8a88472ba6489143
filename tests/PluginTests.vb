Imports Mellaria.SAF.SAFIntrastatNET
Imports Mellaria.SAF.SAFPluginNET
Imports Mellaria.SAF.SAFTypeLibNET
Imports Xunit

Public Class PluginTests
    <Fact>
    Public Sub PluginTypes_OffersOneIntrastatExportType()
        Dim Plugin As ISAFPluginNET = New DefaultPlugin
        ' Assert.Single fails unless the set holds exactly one type.
        Dim Info As IPluginTypeInfoNET = Assert.Single(Plugin.PluginTypes())
        Assert.Equal("SAFIntrastatNET.SAFIntrastatExp", Info.ClassName)
        Assert.Equal("SAFIntrastat.SAFIntrastatExp", Info.ClassToReplace)
        Assert.Equal(SAFPluginTypeEnum.SAFExportPlugin, Info.PluginType)
        Assert.Equal({"DPINTRASTAT"}, Info.SupportedSAFTypes)
        ' SAFLanguageSE has its own text; SAFLanguageNO gives the same text as EN.
        Assert.Equal("INTRASTAT eksport (XLSX)", Info.Description(SAFLanguageEnum.SAFLanguageSE))
        Assert.Equal("INTRASTAT export (XLSX)", Info.Description(SAFLanguageEnum.SAFLanguageEN))
        Assert.Equal("INTRASTAT export (XLSX)", Info.Description(SAFLanguageEnum.SAFLanguageNO))
    End Sub

    <Fact>
    Public Sub CreatePlugin_GivesTheXlsxExporterForItsNameInAnyCase()
        Dim Plugin As ISAFPluginNET = New DefaultPlugin
        ' The name is matched without regard to case, with or without a language; in
        ' ISAFPluginNET, Language defaults to SAFLanguageNO.
        Assert.IsType(Of SAFIntrastatExp2019)(Plugin.CreatePlugin("SAFIntrastatExp"))
        Assert.IsType(Of SAFIntrastatExp2019)(Plugin.CreatePlugin("safintrastatexp", SAFLanguageEnum.SAFLanguageSE))
        ' Any other name gives Nothing rather than throwing.
        Assert.Null(Plugin.CreatePlugin("SAFIntrastatImp"))
    End Sub

    <Theory>
    <InlineData(False, "*.xlsx")>
    <InlineData(True, "*.txt")>
    Public Sub SetOptions_PutsTheFileMaskIntoTheParameters(Text As Boolean, Mask As String)
        Load()
        Dim Exporter As ISAFImportExportNET = CreateExporter(Text)
        ' The parameters are filled as soon as the exporter exists, before SetOptions; Contains
        ' allows a mask that lists more than one pattern.
        Assert.Contains(Mask, CStr(Exporter.Properties("FileMask")))
        Assert.Equal("Normal", CStr(Exporter.Properties("Mode")))
        Assert.Equal("Ask", CStr(Exporter.Properties("ErrResponse")))
        ' Clearing FileMask shows that SetOptions writes it again, not only the constructor.
        Exporter.Properties("FileMask") = ""
        Assert.True(Exporter.SetOptions(OpenDeclaration(), 1))
        Assert.Contains(Mask, CStr(Exporter.Properties("FileMask")))
        ' A Nothing declaration is refused with False.
        Assert.False(Exporter.SetOptions(Nothing, 1))
    End Sub
End Class
