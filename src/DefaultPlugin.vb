' Describes and creates one export plugin for a plugin host: PluginTypes reports its class, the
' class it replaces, the SAF type it handles and descriptions per language, and CreatePlugin
' builds the instance by name. Constructing the class loads the SAF strings first, and
' CreatePlugin sets the shared SAFLang before creating. Option Compare Text makes the name match
' case-insensitive.
Option Compare Text
Imports Mellaria.SAF.SAFPluginNET
Imports Mellaria.SAF.SAFTypeLibNET
Imports Mellaria.SAF.ServFunctions

Public Class DefaultPlugin
    Implements ISAFPluginNET

    Private Sub Class_Initialize()
        LoadSAFStrings()
    End Sub
    Public Sub New()
        Class_Initialize()
    End Sub

    Private Function CreatePlugin(Name As String, Optional Language As SAFLanguageEnum = SAFLanguageEnum.SAFLanguageNO) As ISAFImportExportNET Implements ISAFPluginNET.CreatePlugin
        ' Set on every call, even when no name matches.
        SAFLang = Language
        Dim Result As ISAFImportExportNET = Nothing
        ' Any other name leaves Result as Nothing, and Nothing is returned.
        Select Case Name
            Case "SAFIntrastatExp"
                Result = New SAFIntrastatExp2019
        End Select
        Return Result
    End Function

    Private Function PluginTypes() As HashSet(Of IPluginTypeInfoNET) Implements ISAFPluginNET.PluginTypes
        Dim Result As New HashSet(Of IPluginTypeInfoNET)
        ' The returned set always holds exactly this one entry.
        Dim Plugin As IPluginTypeInfoNET = New PluginTypeInfoNET
        With Plugin
            .ClassName = "SAFIntrastatNET.SAFIntrastatExp"
            .ClassToReplace = "SAFIntrastat.SAFIntrastatExp"
            .PluginType = SAFPluginTypeEnum.SAFExportPlugin
            .SupportedSAFTypes = New HashSet(Of String)
            .SupportedSAFTypes.Add("DPINTRASTAT")
            ' Keyed by language, so adding the same language twice would throw.
            .Description = New Dictionary(Of SAFLanguageEnum, String)
            .Description.Add(SAFLanguageEnum.SAFLanguageNO, "INTRASTAT export (XLSX)")
            .Description.Add(SAFLanguageEnum.SAFLanguageSE, "INTRASTAT eksport (XLSX)")
            .Description.Add(SAFLanguageEnum.SAFLanguageEN, "INTRASTAT export (XLSX)")
        End With
        Result.Add(Plugin)
        Return Result
    End Function
End Class
