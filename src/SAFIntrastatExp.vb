' Exports one selected report record as a semicolon-delimited text file of grouped shipment and/or
' receipt document rows. ExportData reloads the record by id and checks its dates, contact person
' and registration number. It then builds SQL over the record's period, writes a header line plus
' one line per group to a temp file through TF, and copies that file over the chosen target. Every
' message, progress step and cancellation goes through the host callback, so Callback must be set
' before ExportData runs. The constructor fills Properties with defaults, and SetOptions refreshes
' the file mask.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System
Imports Mellaria.SAF.SAFTypeLibNET
Imports Mellaria.SAF.SAFParamsTypeLib
Imports Mellaria.SAF.VB6Helper.VB6Helper
Imports Mellaria.SAF.ServFunctions.SAFServFunctions
Imports Mellaria.SAF.SAFPluginNET

Public Class SAFIntrastatExp
    Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET

    ''' <summary>
    ''' Host callback used for every message box and progress notification; a False Notify result is
    ''' treated as a cancel.
    ''' </summary>
    Private me_Callback As SAFTypeLibNET.ISAFCallback
    Private me_Properties As SAFParamsTypeLib.ISAFParams
    ''' <summary>
    ''' Holds the reloaded header record only while an export or SetOptions call runs; both clear it
    ''' before returning.
    ''' </summary>
    Private me_SAFObject As SAFTypeLibNET.ISAFObject
    Private me_Selection As Object
    Private me_FileName As String

    Private RowObject As SAFTypeLibNET.ISAFObject
    Private TempPath As String
    ''' <summary>
    ''' Path of the intermediate output; a fresh name is taken on each ExportData call and the file
    ''' is deleted in the cleanup block.
    ''' </summary>
    Private TempFile As String
    Const TEMPFILECONST As String = "SAFINTRASTATTemp"
    Private tmpFilter As String
    Private TickCount As Integer

#Region "ISAFImportExport Dalis"

    Private WriteOnly Property Callback() As SAFTypeLibNET.ISAFCallback Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET.Callback
        Set(ByVal Value As SAFTypeLibNET.ISAFCallback)
            me_Callback = Value
        End Set
    End Property

    Private Property Properties() As SAFParamsTypeLib.ISAFParams Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET.Properties
        Get
            Properties = me_Properties
        End Get
        Set(ByVal Value As SAFParamsTypeLib.ISAFParams)
            me_Properties = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing on every path; the result is the written file and the messages shown to the
    ''' user.
    ''' </summary>
    Private Function ISAFImportExportNET_ExportData(ByVal SAFObject As SAFTypeLibNET.ISAFObject, ByVal Selection As Object, ByVal FileName As String) As Object Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET.ExportData
        Dim ProgressStep As Integer
        Dim errNumber As Integer
        Dim oFile As System.IO.StreamWriter = Nothing
        Dim iRowToFile As Integer
        Dim beginDate As String
        Dim endDate As String
        Dim Rows As SAFTypeLibNET.ISAFObject
        Dim contactPerson As String
        Dim contactRegNo As String
        Dim FirmCode As String
        Dim YearNo As String
        Dim MonthNo As String
        Dim ReportType As String
        Dim ShipmentQuery As String
        Dim ReceiptQuery As String = ""
        Dim StepPercent As Double
        Dim mystr As String
        Dim query As String
        Dim LastModif As String
        Dim AddTransportCost As Boolean
        Dim AmountSum As String

        ISAFImportExportNET_ExportData = Nothing
        On Error GoTo ErrorHandler

        ' Line counter written into each data line, starting at 1 and rising by one per written
        ' row.
        iRowToFile = 1
        Me.me_FileName = FileName
        Me.me_SAFObject = SAFObject

        me_SAFObject = Nothing

        ' The record is reopened read-only, filtered by the selection converted with CStr, so a
        ' selection of 42 gives the filter "id=42".
        Me.me_SAFObject = SAFObject.SAFConnect.Parent.InitObject(SAFObject.SAFType, "", "id=" & CStr(Selection), "", SAFRecordSetType.VirRO)

        InitTempFile()
        ' GetTempFileName creates an empty file; it is deleted here and created again later by the
        ' StreamWriter.
        TempFile = System.IO.Path.GetTempFileName

        If System.IO.File.Exists(TempFile) Then
            System.IO.File.Delete(TempFile)
        End If

        On Error GoTo ErrorHandler
        ' Appends ".txt" only to a path containing a backslash that does not already end in
        ' ".txt", so "C:\out\report" becomes "C:\out\report.txt" while a bare "report" stays
        ' unchanged.
        SetFileName()

        On Error Resume Next

        ' A document, begin or end date equal to the zero date literal counts as unset, and the
        ' export stops after the message.
        If CDate(me_SAFObject.Field("DOCDATE")) = #12/30/1899# OrElse CDate(me_SAFObject.Field("BeginDate")) = #12/30/1899# OrElse CDate(me_SAFObject.Field("EndDate")) = #12/30/1899# Then
            me_Callback.MsgBox(123, UIStrings.SStr(UIStrings.safStrings.msg_CannotExport), SAFMsgBoxStyle.SAFExclamation)
            GoTo ERREND
        Else
            YearNo = me_SAFObject.Field("YEARNUM")
            MonthNo = me_SAFObject.Field("MONTHNUM")
            beginDate = SQLDate(me_SAFObject.Field("BeginDate"))
            endDate = SQLDate(me_SAFObject.Field("EndDate"))
            contactPerson = me_SAFObject.Field("FContPerson")
            contactRegNo = me_SAFObject.Field("FCRegNo")
            FirmCode = me_SAFObject.Field("SRegNo")
            LastModif = me_SAFObject.Field("DOCDATE")
            ' Produces a 14-character stamp: the document date as YYYYMMDDhhmm followed by "00"
            ' for the seconds; it is written unchanged at the start of every data line.
            LastModif = Vb6Format(LastModif, "YYYYMMDDhhmm") & "00"

            ReportType = me_SAFObject.Field("Type")
        End If

        ' Both contact fields are written into every data line, so an empty value stops the
        ' export.
        If contactPerson = "" Or contactRegNo = "" Then
            me_Callback.MsgBox(123, UIStrings.SStr(UIStrings.safStrings.msg_ContactPerson), SAFMsgBoxStyle.SAFExclamation)
            GoTo ERREND
        End If

        If FirmCode = "" Then
            me_Callback.MsgBox(123, UIStrings.SStr(UIStrings.safStrings.msg_RegNo), SAFMsgBoxStyle.SAFExclamation)
            GoTo ERREND
        End If

        On Error Resume Next
        ' If the target exists and the user answers No, the export ends before any query runs.
        If System.IO.File.Exists(Me.me_FileName) Then
            If me_Callback.MsgBox(123, UIStrings.SStr(UIStrings.safStrings.msg_OverwriteFile), SAFMsgBoxStyle.SAFQuestionYesNo) = SAFMsgBoxResult.SAFNo Then
                GoTo ERREND
            End If
        End If

        ' The option defaults to True. When it is off, receipt lines with zero quantity add 0 to
        ' kaups, so a line with quantity 0 and amount 50 counts only while the option is on. The
        ' shipment query always sums the full amount.
        AddTransportCost = CBool(me_SAFObject.SAFConnect.GetUserOption(0, "Intrastat", "AddTransportCost", True))
        If AddTransportCost Then
            AmountSum = "Sum(sdr.Amount)"
        Else
            AmountSum = "Sum(case when sdr.quantity=0 then 0 else sdr.amount end)"
        End If

        Dim dateOption As String

        ' Names the document column used to filter both queries by the period, defaulting to
        ' DocDate.
        dateOption = CStr(me_SAFObject.SAFConnect.GetUserOption(0, "Intrastat", "Date", "DocDate"))
        ' dateOption is spliced into both WHERE clauses as a column name. Anything not shaped like an
        ' identifier falls back to DocDate.
        If Not System.Text.RegularExpressions.Regex.IsMatch(If(dateOption, ""), "^[A-Za-z_][A-Za-z0-9_]*$") Then
            dateOption = "DocDate"
        End If

        On Error GoTo ErrorHandler

        ' Shipment groups are flagged 'L'. Lines whose CN code is PAKEND or whose article type is
        ' 'S' are left out, as are documents with no customs procedure, because of the inner join.
        ' Groups whose amount sums to zero are dropped, and statv falls back to the document
        ' currency when the statistical currency code is empty.
        ShipmentQuery = "Select 'L' as voog, " &
        " C.Country as liige, ITD.Code as tarne, T.DeliveryLocation as koht, IT.Code as transa, ICP.Code as tehing, isnull(ICN.Code,'') as cn, ICN.Name as cnn, " &
        " SUM(SDR.NetMass) as neto, SUM(SDR.CNQuantity) as kogus, SUM(SDR.Amount) as kaups, SUM(SDR.StatAmount) as stats, SDR.Country as riik, U.Code as myh, CR.Code as kaupv, case when SCR.Code<>'' then SCR.Code else CR.Code end as statv" &
        " From SDConsignmD T inner join DDStoreDRow SDR on SDR.IDGDocument=T.ID inner join GRArticle A on SDR.IDGRarticle=A.ID" &
        " left join DRIntrCNCode ICN on A.IDDRIntrCNCode=ICN.ID left join DRIntrTermDelivery ITD on T.IDDRIntrTermDelivery=ITD.ID inner join DRIntrCustomsProc ICP on T.IDDRIntrCustomsProc=ICP.ID" &
        " left join DRIntrTransport IT on T.IDDRIntrTransport=IT.ID left join GRUnit U on ICN.IDGRUnit=U.ID left join GRCurrency CR on T.IDGRCurrency=CR.ID left join GRCurrency SCR on SDR.IDStatCurrency=SCR.ID left join GRCompany C on T.IDGRCOMPANY=C.ID" &
        " Where T." & dateOption & ">=" & beginDate & " AND T." & dateOption & "<=" & endDate & " AND isnull(ICN.CODE,'')<>'PAKEND' AND SDR.ArticleType<>'S'" &
        " Group By C.Country, ITD.Code, T.DeliveryLocation,  IT.Code, ICP.Code, ICN.Code, ICN.Name, SDR.Country, U.Code, CR.Code, case when SCR.Code<>'' then SCR.Code else CR.Code end " &
        " Having SUM(SDR.Amount)<>0"

        ' Receipt groups are flagged 'S'. liige comes from the transport country table when a row
        ' exists there, otherwise from the company country. HAVING still tests the full amount
        ' sum, so with the transport-cost option off a group can remain with kaups 0.
        ReceiptQuery = ReceiptQuery & "Select 'S' as voog, " &
        " isnull(CC.Country,c.country) as liige, ITD.Code as tarne, T.DeliveryLocation as koht, IT.Code as transa, ICP.Code as tehing, isnull(ICN.CODE,'') as cn, ICN.Name as cnn, " &
        " SUM(SDR.NetMass) as neto, SUM(SDR.CNQuantity) as kogus, " & AmountSum & " as kaups, SUM(SDR.StatAmount) as stats, SDR.Country as riik, U.Code as myh, CR.Code as kaupv, case when SCR.Code<>'' then SCR.Code else CR.Code end as statv" &
        " From PDReceiptD T inner join DDStoreDRow SDR on SDR.IDGDocument=T.ID inner join GRArticle A on SDR.IDGRarticle=A.ID" &
        " left join DRIntrCNCode ICN on A.IDDRIntrCNCode=ICN.ID left join DRIntrTermDelivery ITD on T.IDDRIntrTermDelivery=ITD.ID inner join DRIntrCustomsProc ICP on T.IDDRIntrCustomsProc=ICP.ID" &
        " left join DRIntrTransport IT on T.IDDRIntrTransport=IT.ID left join GRUnit U on ICN.IDGRUnit=U.ID left join GRCurrency CR on T.IDGRCurrency=CR.ID left join GRCurrency SCR on SDR.IDStatCurrency=SCR.ID left join GRCompany C on T.IDGRCOMPANY=C.ID left join c_pdreceiptd_trans_country cc on cc.idtransport=t.id" &
        " Where T." & dateOption & ">=" & beginDate & " AND T." & dateOption & "<=" & endDate & " AND isnull(ICN.CODE,'')<>'PAKEND' AND SDR.ArticleType<>'S'" &
        " Group By isnull(CC.Country,c.country), ITD.Code, T.DeliveryLocation,  IT.Code, ICP.Code, ICN.Code, ICN.Name, SDR.Country, U.Code, CR.Code, case when SCR.Code<>'' then SCR.Code else CR.Code end " &
        " Having SUM(SDR.Amount)<>0"

        ' Type "I" exports receipts only and "O" shipments only; any other value joins both with
        ' Union All, which relies on both selects listing the same columns in the same order.
        If ReportType = "I" Then
            query = ReceiptQuery
        ElseIf ReportType = "O" Then
            query = ShipmentQuery
        Else
            query = ShipmentQuery & " Union All " & ReceiptQuery
        End If

        Rows = me_SAFObject.SAFConnect.Parent.InitObject(query, "", "", "", SAFRecordSetType.VirRO)

        If Rows Is Nothing Then
            me_Callback.MsgBox(123, UIStrings.SStr(UIStrings.safStrings.msg_CannotExport), SAFMsgBoxStyle.SAFExclamation)
            GoTo ERREND
        Else
            ' With 9 rows StepPercent is 100 / 10 = 10. ProgressStep starts at 2, so the first row
            ' reports 10 × 2 = 20 % and the ninth reports 10 × 10 = 100 %.
            If Rows.Count <> 0 Then
                StepPercent = 100 / (Rows.Count + 1)
                ProgressStep = 2
            Else
                me_Callback.MsgBox(123, UIStrings.SStr(UIStrings.safStrings.msg_DontExist), SAFMsgBoxStyle.SAFExclamation)
                GoTo ERREND
            End If
        End If

        ' Failures of the two progress notifications skip the statement instead of reaching
        ' ErrorHandler.
        On Error Resume Next

        ' The work count is the row count plus one, matching the divisor used for StepPercent.
        If Not me_Callback.Notify(SAFEventsSource.MarkProgrEventSource, enuSAFNotifies.SAFNotifyWorkCount, "", Rows.Count + 1) Then
            GoTo ERREND
        End If
        If Not me_Callback.Notify(SAFEventsSource.MarkProgrEventSource, enuSAFNotifies.SAFNotifyWorkProgress, "", 1) Then
            GoTo ERREND
        End If

        ' Output goes to the temp file so an existing target stays untouched if the export is
        ' cancelled. Encoding.Default is the system ANSI code page. From here on, failures to open or
        ' write the file or to read a field reach ErrorHandler, so a broken file is not reported as a
        ' success.
        On Error GoTo ErrorHandler
        oFile = New System.IO.StreamWriter(TempFile, False, System.Text.Encoding.Default)

        ' The header row has 36 column names, each capped at 100 characters; the last one has no
        ' trailing delimiter.
        mystr = TF("kp", 100)
        mystr = mystr & TF("aasta", 100)
        mystr = mystr & TF("kuu", 100)
        mystr = mystr & TF("voog", 100)
        mystr = mystr & TF("evrn", 100)
        mystr = mystr & TF("kirje", 100)
        mystr = mystr & TF("tarne", 100)
        mystr = mystr & TF("koht", 100)
        mystr = mystr & TF("transa", 100)
        mystr = mystr & TF("liige", 100)
        mystr = mystr & TF("tehing", 100)
        mystr = mystr & TF("riik", 100)
        mystr = mystr & TF("cn", 100)
        mystr = mystr & TF("neto", 100)
        mystr = mystr & TF("kogus", 100)
        mystr = mystr & TF("myh", 100)
        mystr = mystr & TF("kaups", 100)
        mystr = mystr & TF("kaupv", 100)
        mystr = mystr & TF("stats", 100)
        mystr = mystr & TF("statv", 100)
        mystr = mystr & TF("ht1s", 100)
        mystr = mystr & TF("ht1v", 100)
        mystr = mystr & TF("ht2s", 100)
        mystr = mystr & TF("ht2v", 100)
        mystr = mystr & TF("ht3s", 100)
        mystr = mystr & TF("ht3v", 100)
        mystr = mystr & TF("ht4s", 100)
        mystr = mystr & TF("ht4v", 100)
        mystr = mystr & TF("ht5s", 100)
        mystr = mystr & TF("ht5v", 100)
        mystr = mystr & TF("kaup", 100)
        mystr = mystr & TF("lisakood", 100)
        mystr = mystr & TF("m2rkus", 100)
        mystr = mystr & TF("t2itja", 100)
        mystr = mystr & TF("denr", 100)
        mystr = mystr & TF("yxus", 100, , True)

        oFile.WriteLine(mystr)

        With Rows
            .FirstRec()
            Do While Not .EOF
                ' Each value is cut to its field width by TF. The ten empty fields fill ht1s to
                ' ht5v, cnn goes into the kaup column, and two empties fill lisakood and m2rkus.
                ' contactRegNo keeps its delimiter, so the yxus column is left empty.
                mystr = LastModif & ";"
                mystr = mystr & TF(YearNo, 4)
                mystr = mystr & TF(MonthNo, 2)
                mystr = mystr & TF(.Field("voog"), 1)
                mystr = mystr & TF(FirmCode, 8)
                mystr = mystr & iRowToFile & ";"
                mystr = mystr & TF(.Field("tarne"), 3)
                mystr = mystr & TF(.Field("koht"), 255)
                mystr = mystr & TF(.Field("transa"), 2)
                mystr = mystr & TF(.Field("liige"), 2)
                mystr = mystr & TF(.Field("tehing"), 2)
                mystr = mystr & TF(.Field("riik"), 2)
                mystr = mystr & TF(.Field("cn"), 8)
                mystr = mystr & TF(.Field("neto"), 22)
                mystr = mystr & TF(.Field("kogus"), 22)
                mystr = mystr & TF(.Field("myh"), 3)
                mystr = mystr & TF(.Field("kaups"), 22)
                mystr = mystr & TF(.Field("kaupv"), 3)
                mystr = mystr & TF(.Field("stats"), 22)
                mystr = mystr & TF(.Field("statv"), 3)
                mystr = mystr & ";;;;;;;;;;"
                mystr = mystr & TF(.Field("cnn"), 255)
                mystr = mystr & ";;"
                mystr = mystr & TF(contactPerson, 255)
                mystr = mystr & TF(contactRegNo, 8)

                oFile.WriteLine(mystr)

                iRowToFile = iRowToFile + 1
                .NextRec()
                mystr = ""

                ProgressStep = ProgressStep + 1
                ' Cancelling here stops mid-file; the cleanup block then deletes the temp file,
                ' leaving any existing target unchanged.
                If Not me_Callback.Notify(123, enuSAFNotifies.SAFNotifyWorkProgress, UIStrings.SStr(UIStrings.safStrings.msg_Export) & Vb6Format(StepPercent * (ProgressStep - 1), "###") & " %", Nothing) Then
                    GoTo ERREND
                End If
            Loop
        End With

        If Not me_Callback.Notify(SAFEventsSource.MarkProgrEventSource, enuSAFNotifies.SAFNotifyWorkProgress, UIStrings.SStr(UIStrings.safStrings.msg_sav), Nothing) Then
            GoTo ERREND
        End If
        ' The writer is closed before the copy so that all buffered text is in the temp file.
        oFile.Close()

        On Error Resume Next
        ' Overwrites the target; the success message appears only when the copy raised no error.
        System.IO.File.Copy(TempFile, me_FileName, True)
        If Err.Number = 0 Then
            me_Callback.MsgBox(SAFRuntimeMsg.msgcriti, UIStrings.SStr(UIStrings.safStrings.msg_ExSuccess), SAFMsgBoxStyle.SAFInformation, "Exporting Result")
        End If

' Shared exit for success, validation failures, cancellation and aborted errors. Resume Next lets
' cleanup continue when the writer was never opened or the temp file is already gone.
ERREND:
        On Error Resume Next
        oFile.Close()
        System.IO.File.Delete(TempFile)

        oFile = Nothing
        Me.me_SAFObject = Nothing

        Rows = Nothing

        Exit Function

' Shows the error text and number with Abort/Retry/Ignore. Retry reruns the failing statement,
' Ignore continues after it, and any other answer goes to cleanup.
ErrorHandler:
        errNumber = Err.Number
        Dim errDescr As String
        errDescr = Err.Description

        Dim Choice As Integer
        On Error Resume Next
        Choice = me_Callback.MsgBox(123, errDescr & " " & errNumber, SAFMsgBoxStyle.SAFExclamation Or SAFMsgBoxStyle.SAFAbortRetryIgnore, "")
        If Choice = SAFMsgBoxResult.SAFRetry Then
            Resume
            Exit Function
        ElseIf Choice = SAFMsgBoxResult.SAFIgnore Then
            Resume Next
            Exit Function
        Else
            Resume ERREND
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Returns False when no object is given and True otherwise, after resetting the file mask
    ''' parameter to its default.
    ''' </summary>
    Private Function ISAFImportExportNET_SetOptions(ByVal SAFObject As SAFTypeLibNET.ISAFObject, ByVal Selection As Object) As Boolean Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET.SetOptions
        Dim tmpType As String = ""

        me_SAFObject = SAFObject
        If me_SAFObject Is Nothing Then
            Exit Function
        End If

        tmpType = me_SAFObject.SAFType

        ParamsValue(me_Properties, "FileMask") = UIStrings.SStr(UIStrings.safStrings.strIFileMask, "", "")
        me_SAFObject = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Default parameters offered to the host: the text file mask, normal mode, and asking on errors.
    ''' </summary>
    Private Sub Class_Initialize()
        me_Properties = CreateParams()

        ParamsValue(me_Properties, "FileMask") = UIStrings.SStr(UIStrings.safStrings.strIFileMask, "", "")

        ParamsValue(me_Properties, "Mode") = "Normal"
        ParamsValue(me_Properties, "ErrResponse") = "Ask"

    End Sub

    ''' <summary>
    ''' Runs Class_Initialize so Properties already holds the defaults when the host first reads it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize()
    End Sub

    ''' <summary>
    ''' Releases the parameter set, the record and the row reference.
    ''' </summary>
    Private Sub Class_Terminate()
        me_Properties = Nothing
        me_SAFObject = Nothing
        RowObject = Nothing
    End Sub

    ''' <summary>
    ''' Stores the host temp directory in TempPath; ExportData takes its temp file name from
    ''' GetTempFileName instead.
    ''' </summary>
    Private Sub InitTempFile()
        TempPath = GetSAFTempPath()
    End Sub

#End Region

    Private Sub SetFileName()

        If Trim(me_FileName) = "" Then Exit Sub
        If InStr(me_FileName, "\") > 0 Then
            If UCase(Right(me_FileName, 4)) <> ".TXT" Then
                me_FileName = me_FileName & ".txt"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts the value with CStr, cuts it at the first line feed and then at the first carriage
    ''' return, truncates it to Length and appends the delimiter unless Last is set. NQuotes wraps
    ''' the text in double quotes. Example: "AB", CR, LF, "CD" with Length 1 first becomes "AB" plus
    ''' CR, then "AB", then "A", and returns "A;".
    ''' </summary>
    Private Function TF(ByVal Value As Object, ByVal Length As Integer, Optional ByVal Delimiter As String = ";", Optional ByVal Last As Boolean = False, Optional ByVal NQuotes As Boolean = False) As String
        Dim tmpStr As String

        tmpStr = CStr(Value)
        If InStr(tmpStr, Chr(10)) > 0 Then tmpStr = Left(tmpStr, InStr(tmpStr, Chr(10)) - 1)
        If InStr(tmpStr, Chr(13)) > 0 Then tmpStr = Left(tmpStr, InStr(tmpStr, Chr(13)) - 1)
        If Len(tmpStr) > Length Then
            tmpStr = Left(tmpStr, Length)
        End If
        If Not NQuotes Then
            TF = tmpStr & If(Last, "", Delimiter)
        Else
            TF = Chr(34) & tmpStr & Chr(34) & If(Last, "", Delimiter)
        End If
    End Function

    ''' <summary>
    ''' Import is not supported; the host always gets Nothing back, and ImportFileMask returns an
    ''' empty mask.
    ''' </summary>
    Public Function ImportData(ByVal SAFConnect As SAFTypeLibNET.ISAFConnect, ByVal FileName As String) As Object Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET.ImportData
        Return Nothing
    End Function

    Public ReadOnly Property ImportFileMask() As String Implements Mellaria.SAF.SAFPluginNET.ISAFImportExportNET.ImportFileMask
        Get

            Return ""

        End Get
    End Property

    Public Property IsNETPlugin As Boolean Implements ISAFImportExportNET.IsNETPlugin

    Public Property Mode As String Implements ISAFImportExportNET.Mode

End Class
