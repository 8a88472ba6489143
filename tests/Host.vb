' Does the host's part for the tests: loads the plug-in as the host does, on the database that
' stubs/pgstart.sh started. SAFLang and the tables are shared, so the tests run one at a time.
Imports System.Globalization
Imports System.IO
Imports Mellaria.SAF.SAFIntrastatNET
Imports Mellaria.SAF.SAFPluginNET
Imports Mellaria.SAF.SAFTypeLibNET
Imports Npgsql
Imports OfficeOpenXml

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Host
    ' Declaration 1 covers March 2019. Dispatch 1 (procedure 21) is in the period by DocDate,
    ' dispatch 3 by TransDate; dispatch 2 sums to 0; arrival 11 has its own transport country.
    Private Const Rows As String = "
insert into grunit values (1, 'KG');
insert into grcurrency values (1, 'EUR');
insert into grcompany values (1, 'FI'), (2, 'DE');
insert into drintrcncode values (1, '84713000', 'Laptops', 1), (2, 'PAKEND', 'Packaging', 1), (3, '94036010', 'Desks', 1);
insert into drintrtermdelivery values (1, 'FCA');
insert into drintrcustomsproc values (1, '11'), (2, '21');
insert into drintrtransport values (1, '3');
insert into grarticle values (1, 1), (2, 2), (3, 3);
insert into dpintrastat values (1, '2019-04-05 10:30', '2019-03-01', '2019-03-31', 2019, 3, 'Mari Maasikas', '1000000123', '12345678', null);
insert into sdconsignmd values (1, '2019-03-10', '2019-04-02', 1, 'Tallinn', 2, 1, 1, 1),
    (2, '2019-03-12', '2019-03-12', 1, 'Tallinn', 1, 1, 1, 2), (3, '2019-04-02', '2019-03-20', 1, 'Narva', 1, 1, 1, 1);
insert into pdreceiptd values (11, '2019-03-15', '2019-03-15', 1, 'Tartu', 1, 1, 1, 2);
insert into c_pdreceiptd_trans_country values (11, 'LV');
insert into ddstoredrow values (1, 1, 'A', 'EE', -2, -2, -5, -100, -90, null), (1, 1, 'A', 'EE', 1, 1, 2, 40, 36, null),
    (1, 2, 'A', 'EE', 1, 1, 1, 5, 5, null), (1, 3, 'S', 'EE', 1, 1, 1, 7, 7, null),
    (2, 3, 'A', 'EE', 1, 1, 1, 50, 50, null), (2, 3, 'A', 'EE', -1, -1, -1, -50, -50, null),
    (3, 1, 'A', 'EE', 1, 1, 1, 10, 10, null),
    (11, 1, 'A', 'EE', 3, 3, 6, 200, 180, null), (11, 1, 'A', 'EE', 0, 0, 0, 30, 30, null);"

    ''' <summary>
    ''' Fails with the setup hint when SAF_DB is unset or empty, so a missing database shows up as
    ''' that message and not as a connection error.
    ''' </summary>
    Public Function ConnectionString() As String
        Dim Setting As String = Environment.GetEnvironmentVariable("SAF_DB")
        If String.IsNullOrEmpty(Setting) Then Throw New InvalidOperationException("SAF_DB is not set: eval ""$(bash stubs/pgstart.sh)"" first")
        Return Setting
    End Function

    ''' <summary>Clears the tables, writes the rows above, then the test's own changes.</summary>
    Public Sub Load(ParamArray Changes() As String)
        ' One connection runs the truncate, then the whole fixture as a single multi-statement
        ' command, then each change in order, so a change such as "update dpintrastat set
        ' type='I'" acts on fresh rows.
        Using Connection As New NpgsqlConnection(ConnectionString())
            Connection.Open()
            ' saf_useroption is truncated too, so options inserted by one test never reach the
            ' next.
            Dim Clear As String = "truncate saf_useroption, dpintrastat, grunit, grcurrency, grcompany, drintrcncode, drintrtermdelivery, drintrcustomsproc, drintrtransport, grarticle, sdconsignmd, pdreceiptd, c_pdreceiptd_trans_country, ddstoredrow"
            For Each Sql In {Clear, Rows}.Concat(Changes)
                Using Command As New NpgsqlCommand(Sql, Connection)
                    Command.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function OpenDeclaration() As ISAFObject
        ' Runs "select * from DPINTRASTAT where id=1" on a new connection at each call and gives
        ' Nothing if the statement fails.
        Return New SAFPgConnect(ConnectionString()).Parent.InitObject("DPINTRASTAT", "", "id=1", "", SAFRecordSetType.snapshot)
    End Function

    ''' <summary>The XLSX exporter from CreatePlugin, or the text exporter created after DefaultPlugin.</summary>
    Public Function CreateExporter(Text As Boolean, Optional Language As SAFLanguageEnum = SAFLanguageEnum.SAFLanguageEN) As ISAFImportExportNET
        ' CreatePlugin runs for text exports too; Language goes only to it, since SAFIntrastatExp
        ' is built without one.
        Dim Plugin As ISAFPluginNET = New DefaultPlugin
        Dim Exporter As ISAFImportExportNET = Plugin.CreatePlugin("SAFIntrastatExp", Language)
        Return If(Text, New SAFIntrastatExp, Exporter)
    End Function

    Public Sub Export(Text As Boolean, Callback As ISAFCallback, FileName As String, Optional Language As SAFLanguageEnum = SAFLanguageEnum.SAFLanguageEN)
        Dim Exporter As ISAFImportExportNET = CreateExporter(Text, Language)
        Exporter.Callback = Callback
        ' A fresh declaration object for each export, positioned at its first row.
        Dim Declaration As ISAFObject = OpenDeclaration()
        ' The result of SetOptions is not checked, unlike in example/Program.vb, so ExportData
        ' runs even when SetOptions returns False.
        Exporter.SetOptions(Declaration, 1)
        Exporter.ExportData(Declaration, 1, FileName)
    End Sub

    Public Function NewFile(Text As Boolean) As String
        ' One fixed name per extension in the temp folder, such as saf-intrastat-test.xlsx;
        ' deleting it first keeps a file left by an earlier test from passing File.Exists or
        ' content checks, and File.Delete does nothing when the file is missing.
        Dim FileName As String = Path.Combine(Path.GetTempPath(), "saf-intrastat-test" & If(Text, ".txt", ".xlsx"))
        File.Delete(FileName)
        Return FileName
    End Function

    ''' <summary>Each sheet row's first 17 cells joined by "|".</summary>
    Public Function SheetRows(FileName As String) As String()
        ' Row 1 is the header, so the result has one more entry than there are groups; Dimension
        ' ends at the last used row.
        Using Package As New ExcelPackage(New FileInfo(FileName))
            Dim Sheet As ExcelWorksheet = Package.Workbook.Worksheets.First()
            ' Convert.ToString gives "" for an empty cell and writes numbers in the invariant
            ' culture, so 140 reads as 140 on any machine.
            Return Enumerable.Range(1, Sheet.Dimension.End.Row).Select(
                Function(Row) String.Join("|", Enumerable.Range(1, 17).Select(Function(Column) Convert.ToString(Sheet.Cells(Row, Column).Value, CultureInfo.InvariantCulture)))).ToArray()
        End Using
    End Function
End Module

''' <summary>The host's dialogs: records what the plug-in shows and gives set answers.</summary>
Friend Class RecordingCallback
    Implements ISAFCallback

    ''' <summary>
    ''' Messages and Styles grow together, one entry per MsgBox, so index i of each belongs to the
    ''' same dialog.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Styles As New List(Of SAFMsgBoxStyle)
    Public ReadOnly Notes As New List(Of String)
    ''' <summary>
    ''' YesResponse by default, so an overwrite question is accepted unless a test sets NoResponse
    ''' or AbortResponse.
    ''' </summary>
    Public Answer As SAFMsgBoxResult = SAFMsgBoxResult.YesResponse
    ''' <summary>
    ''' Returned from every Notify; False is the host's answer to cancel.
    ''' </summary>
    Public GoOn As Boolean = True

    Public Function MsgBox(MsgType As SAFRuntimeMsg, Msg As String, Style As SAFMsgBoxStyle, Optional Param1 As String = "", Optional Param2 As String = "") As SAFMsgBoxResult Implements ISAFCallback.MsgBox
        Messages.Add(Msg)
        Styles.Add(Style)
        ' Every dialog gets the same answer, whatever its style.
        Return Answer
    End Function

    Public Function Notify(Source As SAFEventsSource, Notification As SAFBaseNotifies, Message As String, Value As Object) As Boolean Implements ISAFCallback.Notify
        Notes.Add(Message)
        Return GoOn
    End Function
End Class
