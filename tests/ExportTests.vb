Imports System.IO
Imports Mellaria.SAF.SAFTypeLibNET
Imports Xunit

''' <summary>
''' Each test reloads the fixture through Host.Load, exports declaration 1 through Host.Export or
''' through the exporter itself, then checks the written file and what RecordingCallback recorded.
''' </summary>
Public Class ExportTests
    ''' <summary>
    ''' Dispatch 1's two article-1 rows taken as absolute values: -5 and 2 give 7, -2 and 1 give 3,
    ''' -100 and 40 give 140, -90 and 36 give 126.
    ''' </summary>
    Private Const Dispatch As String = "12345678|1203|2019-03|FCA|Tallinn|3|FI|21|EE|84713000|7|3|KG|140|EUR|126|EUR"
    ''' <summary>
    ''' Receipt 11's rows added as they are: 6+0=6, 3+0=3, 200+30=230, 180+30=210; LV comes from
    ''' c_pdreceiptd_trans_country rather than from its company's FI.
    ''' </summary>
    Private Const Arrival As String = "12345678|1204|2019-03|FCA|Tartu|3|LV|11|EE|84713000|6|3|KG|230|EUR|210|EUR"

    ' Procedure 21 counts absolute values; PAKEND, article type S, a zero group and a document
    ' outside the period are left out; the arrival's transport country comes before its company's.
    <Fact>
    Public Sub Xlsx_WritesAHeaderAndOneRowPerGroupOfBothFlows()
        Load()
        Dim Callback As New RecordingCallback
        Dim FileName As String = NewFile(False)
        Export(False, Callback, FileName)
        Dim Rows As String() = SheetRows(FileName)
        Assert.StartsWith("Majandusüksuse registrikood|Küsimustiku kood|", Rows(0))
        ' Skip(1) drops the header; the dispatch group is written before the arrival group.
        Assert.Equal({Dispatch, Arrival}, Rows.Skip(1))
        Assert.Contains("Exporting data... 100 %", Callback.Notes)
        Assert.Equal({"Data exported successfully"}, Callback.Messages)

        ' A save that fails, here into a missing folder, asks instead of reporting success.
        Dim Failed As New RecordingCallback With {.Answer = SAFMsgBoxResult.AbortResponse}
        ' The folder saf-intrastat-test.xlsx.missing does not exist, so the save fails, and the
        ' recorded answer to the dialog is Abort.
        Export(False, Failed, Path.Combine(FileName & ".missing", "out.xlsx"))
        ' Assert.Single proves the error dialog is the only one, with no success message after it;
        ' And keeps just the AbortRetryIgnore bit, so an icon added to the style still passes.
        Assert.Equal(SAFMsgBoxStyle.AbortRetryIgnore, Assert.Single(Failed.Styles) And SAFMsgBoxStyle.AbortRetryIgnore)
    End Sub

    <Theory>
    <InlineData("I", Arrival)>
    <InlineData("O", Dispatch)>
    Public Sub Xlsx_DeclarationTypeSelectsTheFlow(Type As String, Row As String)
        ' The update reaches the only declaration row, id 1.
        Load("update dpintrastat set type='" & Type & "'")
        Dim FileName As String = NewFile(False)
        Export(False, New RecordingCallback, FileName)
        Assert.Equal({Row}, SheetRows(FileName).Skip(1))
    End Sub

    <Fact>
    Public Sub Xlsx_UserOptionsNameTheDateColumnAndLeaveOutTransportCost()
        ' User 0 sets both options as text; Date=TransDate brings dispatch 3 into the period and
        ' leaves dispatch 1 out.
        Load("insert into saf_useroption values (0, 'Intrastat', 'AddTransportCost', 'False'), (0, 'Intrastat', 'Date', 'TransDate')")
        Dim FileName As String = NewFile(False)
        Export(False, New RecordingCallback, FileName)
        ' Dispatch 3's single row gives 1|1|10|10; the arrival's value column drops the 30 of its
        ' zero-quantity row, giving 200, while the last amount keeps it at 210.
        Assert.Equal({"12345678|1203|2019-03|FCA|Narva|3|FI|11|EE|84713000|1|1|KG|10|EUR|10|EUR",
                      "12345678|1204|2019-03|FCA|Tartu|3|LV|11|EE|84713000|6|3|KG|200|EUR|210|EUR"}, SheetRows(FileName).Skip(1))
    End Sub

    <Fact>
    Public Sub Text_WritesAHeaderLineAndOneLinePerGroup()
        Load()
        Dim Callback As New RecordingCallback
        Dim FileName As String = NewFile(True)
        Export(True, Callback, FileName)
        ' Unlike the XLSX sheet, dispatch 1 keeps its signs: -5+2=-3, -2+1=-1, -100+40=-60,
        ' -90+36=-54; the first field is the declaration's second column written as
        ' yyyyMMddHHmmss.
        Assert.Equal({"kp;aasta;kuu;voog;evrn;kirje;tarne;koht;transa;liige;tehing;riik;cn;neto;kogus;myh;kaups;kaupv;stats;statv;ht1s;ht1v;ht2s;ht2v;ht3s;ht3v;ht4s;ht4v;ht5s;ht5v;kaup;lisakood;m2rkus;t2itja;denr;yxus",
                      "20190405103000;2019;3;L;12345678;1;FCA;Tallinn;3;FI;21;EE;84713000;-3;-1;KG;-60;EUR;-54;EUR;;;;;;;;;;;Laptops;;;Mari Maasikas;10000001;",
                      "20190405103000;2019;3;S;12345678;2;FCA;Tartu;3;LV;11;EE;84713000;6;3;KG;230;EUR;210;EUR;;;;;;;;;;;Laptops;;;Mari Maasikas;10000001;"},
                     File.ReadAllLines(FileName))
        Assert.Equal({"Data exported successfully"}, Callback.Messages)
    End Sub

    ''' <summary>
    ''' Each check ends with exactly one message in the chosen language and no file; SAFLanguageNO
    ''' expects the same text as EN.
    ''' </summary>
    <Theory>
    <InlineData(False, "update dpintrastat set begindate=default", SAFLanguageEnum.SAFLanguageEN, "Export failed. Invalid data.")>
    <InlineData(False, "update dpintrastat set fcontperson=null", SAFLanguageEnum.SAFLanguageNO, "Contact person data is missing.")>
    <InlineData(False, "update dpintrastat set sregno=''", SAFLanguageEnum.SAFLanguageSE, "Saaja/saatja registrikood puudub.")>
    <InlineData(False, "delete from ddstoredrow", SAFLanguageEnum.SAFLanguageEN, "Report has no data.")>
    <InlineData(True, "update dpintrastat set docdate=default", SAFLanguageEnum.SAFLanguageEN, "Export failed. Invalid data.")>
    <InlineData(True, "update dpintrastat set fcregno=''", SAFLanguageEnum.SAFLanguageEN, "Contact person data is missing.")>
    <InlineData(True, "update dpintrastat set sregno=null", SAFLanguageEnum.SAFLanguageSE, "Saaja/saatja registrikood puudub.")>
    <InlineData(True, "update sdconsignmd set docdate='2019-05-01'; update pdreceiptd set docdate='2019-05-01'", SAFLanguageEnum.SAFLanguageEN, "Report has no data.")>
    Public Sub Checks_StopWithTheirMessageAndWriteNoFile(Text As Boolean, Change As String, Language As SAFLanguageEnum, Message As String)
        Load(Change)
        Dim Callback As New RecordingCallback
        Dim FileName As String = NewFile(Text)
        Export(Text, Callback, FileName, Language)
        Assert.Equal({Message}, Callback.Messages)
        Assert.False(File.Exists(FileName))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Dialogs_NoOrCancelLeavesTheTargetAsItWas(Text As Boolean)
        Load()
        Dim FileName As String = NewFile(Text)
        File.WriteAllText(FileName, "old")
        Dim Refused As New RecordingCallback With {.Answer = SAFMsgBoxResult.NoResponse}
        ' The default Answer would overwrite; NoResponse must leave the old content and show only
        ' the overwrite question.
        Export(Text, Refused, FileName)
        Assert.Equal({"File already exists. Overwrite?"}, Refused.Messages)
        Assert.Equal("old", File.ReadAllText(FileName))

        File.Delete(FileName)
        ' The file is gone, so no overwrite question comes; Notify returning False cancels the
        ' export without any dialog.
        Dim Cancelled As New RecordingCallback With {.GoOn = False}
        Export(Text, Cancelled, FileName)
        Assert.Empty(Cancelled.Messages)
        Assert.False(File.Exists(FileName))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub RuntimeError_AsksRetryIgnoreOrAbort(Text As Boolean)
        Dim Exporter = CreateExporter(Text)
        Dim Callback As New RecordingCallback With {.Answer = SAFMsgBoxResult.AbortResponse}
        Exporter.Callback = Callback
        Dim FileName As String = NewFile(Text)
        ' Neither SetOptions nor a declaration is given, so ExportData fails at run time and shows
        ' one AbortRetryIgnore dialog, answered with Abort.
        Exporter.ExportData(Nothing, 1, FileName)
        Assert.Equal(SAFMsgBoxStyle.AbortRetryIgnore, Assert.Single(Callback.Styles) And SAFMsgBoxStyle.AbortRetryIgnore)
        Assert.False(File.Exists(FileName))
    End Sub
End Class
