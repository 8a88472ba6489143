' Holds a table of user-interface message texts in English, Estonian and Russian, and returns them
' by message ID in the current SAFLang language. LoadSAFStrings must run before SStr, because it
' sizes and fills the table that SStr reads. SStr can also substitute caller values into each "%s"
' marker.
Option Compare Text

Imports Mellaria.SAF.ServFunctions
Module UIStrings
    Public Enum safStrings
        str_First
        strIFileMask
        strIFileMaskXLSX
        msg_ExSuccess
        msg_OverwriteFile
        msg_DontExist
        msg_RegNo
        msg_CannotExport
        msg_ContactPerson
        msg_Excel
        msg_Export
        msg_sav
        str_Last
    End Enum


    ''' <summary>
    ''' Rows are indexed by safStrings and columns by SAFLanguage values; the array stays
    ''' unallocated until LoadSAFStrings runs.
    ''' </summary>
    Dim strArray(,) As String
    Public Sub LoadSAFStrings()
        ' ReDim discards any earlier contents, so calling this again rebuilds the whole table.
        ReDim strArray(safStrings.str_Last, 5)
        Map_Str(safStrings.strIFileMask, "INTRASTAT export file (*%s.txt)|*%s.txt", "INTRASTAT andmevahetusfail (*%s.txt)|*%s.txt")
        Map_Str(safStrings.strIFileMaskXLSX, "INTRASTAT export file (*%s.xlsx)|*%s.xlsx", "INTRASTAT andmevahetusfail (*%s.xlsx)|*%s.xlsx")
        Map_Str(safStrings.msg_ExSuccess, "Data exported successfully", "Andmete eksport lõppes edukalt")
        Map_Str(safStrings.msg_OverwriteFile, "File already exists. Overwrite?", "Selline fail on juba olemas, kas kirjutada üle?")
        Map_Str(safStrings.msg_DontExist, "Report has no data.", "Andmed puuduvad.")
        Map_Str(safStrings.msg_RegNo, "Register code is missing.", "Saaja/saatja registrikood puudub.")
        Map_Str(safStrings.msg_Excel, "Cannot create EPPlus Excel object", "Ei saa tekitada EPPlus Excel objekti")
        Map_Str(safStrings.msg_CannotExport, "Export failed. Invalid data.", "Viga ekspordil - katkestatud. Mõned andmed puuduvad.")
        Map_Str(safStrings.msg_ContactPerson, "Contact person data is missing.", "Puuduvad täitja kontakisiku andmed või täitja ettevõte regnr.")
        Map_Str(safStrings.msg_Export, "Exporting data... ", "Andmete eksportimine...")
        Map_Str(safStrings.msg_sav, "Saving data file...", "Andmete faili salvestamine...")
    End Sub

    Public Function SStr(ByVal sID As safStrings, ParamArray ByVal Params() As Object) As String
        Dim n As Integer, i As Integer
        Dim s_Rep As String = "", aFmt() As String
        ' The sentinels str_First and str_Last, and any ID outside them, give an empty string.
        If sID > safStrings.str_First And sID < safStrings.str_Last Then
            ' An out-of-range language, or an empty cell, falls back to the English column.
            If SAFLang >= SAFLanguage.SAF_ENG And SAFLang <= SAFLanguage.SAF_RUS Then s_Rep = strArray(sID, SAFLang)
            If Len(s_Rep) = 0 Then s_Rep = strArray(sID, SAFLanguage.SAF_ENG)

            ' With no parameters, "%s" markers stay in the text literally.
            If UBound(Params) >= 0 Then
                ' Text pieces and parameters are interleaved by position, so each "%s" takes its
                ' own parameter. Surplus parameters are appended at the end, and surplus markers
                ' become empty. With one parameter "X", strIFileMask gives "INTRASTAT export file
                ' (*X.txt)|*.txt".
                aFmt = Split(s_Rep, "%s")
                s_Rep = ""
                n = UBound(Params)
                If UBound(aFmt) > n Then n = UBound(aFmt)
                For i = 0 To n
                    If i <= UBound(aFmt) Then s_Rep = s_Rep & aFmt(i)
                    If i <= UBound(Params) Then s_Rep = s_Rep & CStr(Params(i))
                Next
            End If
        Else
            s_Rep = ""
        End If
        Return s_Rep
    End Function

    ''' <summary>
    ''' Empty Estonian or Russian text is stored as the English text. No call passes Russian, so
    ''' that column holds English.
    ''' </summary>
    Private Sub Map_Str(ByRef sID As safStrings, ByRef s_Eng As String, ByRef s_Est As String, Optional ByRef s_Rus As String = "")
        strArray(sID, SAFLanguage.SAF_ENG) = s_Eng
        strArray(sID, SAFLanguage.SAF_EST) = If(Len(s_Est) > 0, s_Est, s_Eng)
        strArray(sID, SAFLanguage.SAF_RUS) = If(Len(s_Rus) > 0, s_Rus, s_Eng)
    End Sub
End Module
