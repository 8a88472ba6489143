' Exports one Intrastat declaration as an Excel workbook. ExportData re-reads the selected
' declaration by id and checks its dates and registration fields. It then builds SQL that totals
' shipment rows, receipt rows or both over the declaration's period, and writes one worksheet row
' per totalled group. The host must set Callback and Properties first, because messages and
' progress go through the callback; the constructor and SetOptions fill the FileMask parameter.
' Errors outside the Resume Next stretches go to ErrorHandler, which offers abort, retry or
' ignore, and the success, cancel and abort paths end at err1, which releases the objects and the
' package.
Option Compare Text
Option Explicit On
Imports Mellaria.SAF.SAFTypeLibNET
Imports Mellaria.SAF.SAFParamsTypeLib
Imports Mellaria.SAF.SAFPluginNET
Imports Mellaria.SAF.VB6Helper.VB6Helper
Imports Mellaria.SAF.ServFunctions.SAFServFunctions
Imports System.IO
Imports OfficeOpenXml

Public Class SAFIntrastatExp2019
  Implements SAFPluginNET.ISAFImportExportNET

  ''' <summary>
  ''' Used for every message box and progress notification in ExportData, including the error
  ''' handler, so it must be set before ExportData runs.
  ''' </summary>
  Private me_Callback As ISAFCallback
  Private me_Properties As ISAFParams

  ''' <summary>
  ''' In ExportData this holds the freshly loaded declaration record. SetOptions sets it only for
  ''' its null check and then clears it.
  ''' </summary>
  Private me_SAFObject As ISAFObject
  Private me_Selection As Object
  Private me_FileName As String
  Private RowObject As ISAFObject
  Private Const TEMPFILECONST As String = "SAFINTRASTATTemp"
  Private tmpFilter As String
  Private TickCount As Integer

  Private WriteOnly Property Callback As ISAFCallback Implements SAFPluginNET.ISAFImportExportNET.Callback
    Set(ByVal Value As ISAFCallback)
      me_Callback = Value
    End Set
  End Property

  Private Property Properties() As ISAFParams Implements SAFPluginNET.ISAFImportExportNET.Properties
    Get
      Properties = me_Properties
    End Get
    Set(ByVal Value As ISAFParams)
      me_Properties = Value
    End Set
  End Property

  ''' <summary>
  ''' Always returns Nothing; the result is the written file plus the message boxes. Selection is
  ''' turned into text and used as the declaration id. A Notify that returns False at any progress
  ''' step cancels the export through err1.
  ''' </summary>
  Private Function ExportData(ByVal SAFObject As ISAFObject, ByVal Selection As Object, ByVal FileName As String) As Object Implements SAFPluginNET.ISAFImportExportNET.ExportData
    Dim Errnum As Integer
    Dim Counter As Integer
    Dim fid As StreamWriter = Nothing
    Dim rc As Integer
    Dim FContPerson As String, SRegNo As String
    Dim ProgressStep, ii As Integer
    Dim AmountSum As String
    Dim StepPercent As Double
    Dim MYEAR As String, MMONTH As String, FCRegNo As String
    Dim SDBeginDate As String, SDEndDate As String

    Dim dateOption As String

    Dim ROBJ As ISAFObject

    Dim ShipmentQuery As String
    Dim ReceiptQuery As String = ""
    Dim LastModif As String

    Dim doctype As String

    Dim query As String

    Dim AddTransportCost As Boolean

    ExportData = Nothing
    On Error GoTo ErrorHandler
    Counter = 1
    me_FileName = FileName
    ' Loads the record again as a snapshot, filtered on id, rather than using the passed object's
    ' current state.
    me_SAFObject = SAFObject.SAFConnect.Parent.InitObject(SAFObject.SAFType, "", "id=" & CStr(Selection), "", SAFRecordSetType.snapshot)
    On Error GoTo ErrorHandler

    ' Must run before the overwrite check, so that the check looks for the name that will actually
    ' be written.
    SetFileName()

    On Error Resume Next

    ' 30 Dec 1899 is day zero of the OLE date serial format, so any of these three dates equal to
    ' it counts as unset and blocks the export.
    If CDate(me_SAFObject.Field("DOCDATE")) = #12/30/1899# OrElse CDate(me_SAFObject.Field("BeginDate")) = #12/30/1899# OrElse CDate(me_SAFObject.Field("EndDate")) = #12/30/1899# Then
      me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_CannotExport), Style:=SAFMsgBoxStyle.Exclamation, Param1:="", Param2:="")
      GoTo err1
    End If

    MYEAR = me_SAFObject.Field("YEARNUM")
    MMONTH = me_SAFObject.Field("MONTHNUM")
    SDBeginDate = SQLDate(me_SAFObject.Field("BeginDate"))
    SDEndDate = SQLDate(me_SAFObject.Field("EndDate"))
    FContPerson = me_SAFObject.Field("FContPerson")
    FCRegNo = me_SAFObject.Field("FCRegNo")
    SRegNo = me_SAFObject.Field("SRegNo")

    LastModif = CStr(me_SAFObject.Field("DOCDATE"))
    LastModif = Vb6Format(LastModif, "YYYYMMDDhhmm") & "00"

    doctype = me_SAFObject.Field("Type")

    ' A contact person, the contact's registration number and the sender's registration number are
    ' all required; a blank one stops the export with a message.
    If FContPerson = "" OrElse FCRegNo = "" Then
      me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_ContactPerson), Style:=SAFMsgBoxStyle.Exclamation, Param1:="", Param2:="")
      GoTo err1
    End If
    If SRegNo = "" Then
      me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_RegNo), Style:=SAFMsgBoxStyle.Exclamation, Param1:="", Param2:="")
      GoTo err1
    End If

    On Error Resume Next

    ' Only an explicit No cancels; any other answer overwrites the existing file.
    If File.Exists(me_FileName) Then
      If me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_OverwriteFile),
                            Style:=SAFMsgBoxStyle.YesNo + SAFMsgBoxStyle.Question,
                            Param1:="", Param2:="") = SAFMsgBoxResult.NoResponse Then
        GoTo err1
      End If
    End If

    ' Defaults to True when the user has not set the option.
    AddTransportCost = CBool(me_SAFObject.SAFConnect.GetUserOption(0, "Intrastat", "AddTransportCost", True))

    ' Decides only the receipts' invoice amount (kaups). With the option on, a quantity-0 row of
    ' amount 50 adds 50; with it off, it adds 0. Under customs procedure 21, amounts count as
    ' absolute values, so -30 adds 30.
    If AddTransportCost Then
      AmountSum = "Sum(case when isnull(icp.code,'')='21' then abs(sdr.amount) else sdr.Amount end)"
    Else
      AmountSum = "Sum(case when sdr.quantity=0 then 0 else case when isnull(icp.code,'')='21' then abs(sdr.amount) else sdr.Amount end end)"
    End If

    ' The option value is used as a column name of the document header in both WHERE clauses, with
    ' a default of DocDate.
    dateOption = CStr(me_SAFObject.SAFConnect.GetUserOption(0, "Intrastat", "Date", "DocDate"))

    On Error GoTo ErrorHandler

    '1203'

    ShipmentQuery = "Select '1203' as voog, " _
                         & " C.Country as liige, ITD.Code as tarne, T.DeliveryLocation as koht, IT.Code as transa, ICP.Code as tehing, isnull(ICN.Code,'') as cn, ICN.Name as cnn, " _
                         & " SUM(case when isnull(icp.code,'')='21' then abs(sdr.netmass) else sdr.netmass end) as neto, SUM(case when isnull(icp.code,'')='21' then abs(sdr.cnquantity) else sdr.cnquantity end) as kogus, " _
                         & "SUM(case when isnull(icp.code,'')='21' then abs(sdr.amount) else sdr.Amount end) as kaups, SUM(case when isnull(icp.code,'')='21' then abs(sdr.statamount) else sdr.statAmount end) as stats, SDR.Country as riik, " _
                         & "U.Code as myh, CR.Code as kaupv, case when SCR.Code<>'' then SCR.Code else CR.Code end as statv"

    ' Shipments come from consignment documents joined to their store rows. Rows whose CN code is
    ' PAKEND, and rows of article type S, are dropped. Groups whose total amount is zero are left
    ' out by HAVING.
    ShipmentQuery =
      ShipmentQuery _
      & " From SDConsignmD T inner join DDStoreDRow SDR on SDR.IDGDocument=T.ID inner join GRArticle A on SDR.IDGRarticle=A.ID" _
      & " left join DRIntrCNCode ICN on A.IDDRIntrCNCode=ICN.ID" _
      & " left join DRIntrTermDelivery ITD on T.IDDRIntrTermDelivery=ITD.ID" _
      & " inner join DRIntrCustomsProc ICP on T.IDDRIntrCustomsProc=ICP.ID" _
      & " left join DRIntrTransport IT on T.IDDRIntrTransport=IT.ID" _
      & " left join GRUnit U on ICN.IDGRUnit=U.ID" _
      & " left join GRCurrency CR on T.IDGRCurrency=CR.ID" _
      & " left join GRCurrency SCR on SDR.IDStatCurrency=SCR.ID" _
      & " left join GRCompany C on T.IDGRCOMPANY=C.ID" _
      & " Where T." & dateOption & ">=" & SDBeginDate & " AND T." & dateOption & "<=" & SDEndDate _
      & " AND isnull(ICN.CODE,'')<>'PAKEND' AND SDR.ArticleType<>'S'" _
      & " Group By C.Country, ITD.Code, T.DeliveryLocation,  IT.Code, ICP.Code, ICN.Code, ICN.Name, SDR.Country, U.Code, CR.Code, case when SCR.Code<>'' then SCR.Code else CR.Code end " _
      & " Having SUM(case when isnull(icp.code,'')='21' then abs(sdr.amount) else sdr.Amount end)<>0"

    '1204'

    ReceiptQuery = ReceiptQuery _
                         & "Select '1204' as voog, " _
                         & " isnull(CC.Country,c.country) as liige, ITD.Code as tarne, T.DeliveryLocation as koht, IT.Code as transa, ICP.Code as tehing, isnull(ICN.CODE,'') as cn, ICN.Name as cnn, " _
                         & " SUM(case when isnull(icp.code,'')='21' then abs(sdr.netmass) else sdr.netmass end) as neto, SUM(case when isnull(icp.code,'')='21' then abs(sdr.cnquantity) else sdr.cnquantity end) as kogus, " _
                         & AmountSum & " as kaups," _
                         & " SUM(case when isnull(icp.code,'')='21' then abs(sdr.statamount) else sdr.statAmount end) as stats, SDR.Country as riik, " _
                         & "U.Code as myh, CR.Code as kaupv, case when SCR.Code<>'' then SCR.Code else CR.Code end as statv"

    ' For receipts, the member state comes from c_pdreceiptd_trans_country when a row exists
    ' there, and from the company's country otherwise. GROUP BY repeats the same isnull
    ' expression, so the selected column and the grouping stay in step. HAVING uses the
    ' unconditional amount sum rather than AmountSum, so with the option off a group can still
    ' appear with kaups 0.
    ReceiptQuery =
      ReceiptQuery _
      & " From PDReceiptD T inner join DDStoreDRow SDR on SDR.IDGDocument=T.ID inner join GRArticle A on SDR.IDGRarticle=A.ID" _
      & " left join DRIntrCNCode ICN on A.IDDRIntrCNCode=ICN.ID" _
      & " left join DRIntrTermDelivery ITD on T.IDDRIntrTermDelivery=ITD.ID" _
      & " inner join DRIntrCustomsProc ICP on T.IDDRIntrCustomsProc=ICP.ID" _
      & " left join DRIntrTransport IT on T.IDDRIntrTransport=IT.ID" _
      & " left join GRUnit U on ICN.IDGRUnit=U.ID" _
      & " left join GRCurrency CR on T.IDGRCurrency=CR.ID" _
      & " left join GRCurrency SCR on SDR.IDStatCurrency=SCR.ID" _
      & " left join GRCompany C on T.IDGRCOMPANY=C.ID" _
      & " left join c_pdreceiptd_trans_country cc on cc.idtransport=t.id" _
      & " Where T." & dateOption & ">=" & SDBeginDate & " AND T." & dateOption & "<=" & SDEndDate _
      & " AND isnull(ICN.CODE,'')<>'PAKEND' AND SDR.ArticleType<>'S'" _
      & " Group By isnull(CC.Country,c.country), ITD.Code, T.DeliveryLocation,  IT.Code, ICP.Code, ICN.Code, ICN.Name, SDR.Country, U.Code, CR.Code, case when SCR.Code<>'' then SCR.Code else CR.Code end " _
      & " Having SUM(case when isnull(icp.code,'')='21' then abs(sdr.amount) else sdr.Amount end)<>0"

    If doctype = "I" Then
      query = ReceiptQuery
    ElseIf doctype = "O" Then
      query = ShipmentQuery
    Else
      query = ShipmentQuery & " Union All " & ReceiptQuery
    End If
    ' The SQL text is passed in the type argument, and the result is opened as a snapshot.
    ROBJ = me_SAFObject.SAFConnect.Parent.InitObject(query, "", "", "", SAFRecordSetType.snapshot)

    If ROBJ Is Nothing Then
      me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_CannotExport), Style:=SAFMsgBoxStyle.Exclamation, Param1:="", Param2:="")
      GoTo err1
    End If

    ' The bar has Count+1 steps. With 4 rows, StepPercent is 20; ProgressStep starts at 2, so
    ' after the first row the message shows 20*(3-1)=40 % and after the fourth 20*5=100 %.
    If ROBJ.Count Then
      StepPercent = 100 / (ROBJ.Count + 1)
      ProgressStep = 2
    Else
      me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_DontExist), Style:=SAFMsgBoxStyle.Exclamation, Param1:="", Param2:="")
      GoTo err1
    End If

    ' From here on, runtime errors skip the failing statement instead of reaching ErrorHandler. A
    ' field that CDbl cannot convert leaves its cell empty, and the row is still written.
    On Error Resume Next

    ' The progress bar range matches the Count+1 steps used for StepPercent.
    If Not me_Callback.Notify(SAFEventsSource.MarkProgrEventSource, SAFBaseNotifies.ProgressBar, "", ROBJ.Count + 1) Then GoTo err1
    If Not me_Callback.Notify(SAFEventsSource.MarkProgrEventSource, SAFBaseNotifies.ProcessMsg, "", 1) Then GoTo err1

    ' An existing file is opened, so its sheets are removed next to leave only the new Sheet1.
    Dim xls As ExcelPackage = New ExcelPackage(New FileInfo(me_FileName))
    If xls Is Nothing Then
      me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgcriti, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_Excel), Style:=SAFMsgBoxStyle.Exclamation, Param1:="", Param2:="")
      GoTo err1
    End If

    Dim xWorkBook As ExcelWorkbook = xls.Workbook
    Dim xWorkSheet As ExcelWorksheet

    Dim xSheets As New List(Of String)

    Dim xSheetName As String

    ' Names are copied to a list first, because deleting sheets while enumerating Worksheets would
    ' change the collection under the loop.
    For Each xSheet In xls.Workbook.Worksheets
      xSheets.Add(xSheet.Name)
    Next

    For Each xSheetName In xSheets
      xWorkBook.Worksheets.Delete(xSheetName)
    Next

    xWorkSheet = xWorkBook.Worksheets.Add("Sheet1")


    ' Row 1 holds the form's column titles. Columns 18 to 20 get a title here but no value in the
    ' data rows.
    xWorkSheet.Cells(1, 1).Value = "Majandusüksuse registrikood"
    xWorkSheet.Cells(1, 2).Value = "Küsimustiku kood"
    xWorkSheet.Cells(1, 3).Value = "Küsimustiku periood"
    xWorkSheet.Cells(1, 4).Value = "Tarne-klausel"
    xWorkSheet.Cells(1, 5).Value = "Koht"
    xWorkSheet.Cells(1, 6).Value = "Transpordi-liik"
    xWorkSheet.Cells(1, 7).Value = "Liikmesriik"
    xWorkSheet.Cells(1, 8).Value = "Tehingu liik"
    xWorkSheet.Cells(1, 9).Value = "Päritoluriik"
    xWorkSheet.Cells(1, 10).Value = "Kaubakood (CN8)"
    xWorkSheet.Cells(1, 11).Value = "Netomass, kg"
    xWorkSheet.Cells(1, 12).Value = "Kogus"
    xWorkSheet.Cells(1, 13).Value = "Mõõtühik"
    xWorkSheet.Cells(1, 14).Value = "Kaubaarve summa"
    xWorkSheet.Cells(1, 15).Value = "Kaubaarve valuuta"
    xWorkSheet.Cells(1, 16).Value = "Stat väärtus"
    xWorkSheet.Cells(1, 17).Value = "Stat väärtuse valuuta"
    xWorkSheet.Cells(1, 18).Value = "Kauba kirjeldus"
    xWorkSheet.Cells(1, 19).Value = "Lisakood"
    xWorkSheet.Cells(1, 20).Value = "Märkus"

    ii = 2

    With ROBJ
      .FirstRec()
      While Not .EOF
        ' Data rows start at row 2 under the header, and ii moves down one row per record.
        xWorkSheet.Cells(ii, 1).Value = SRegNo

        xWorkSheet.Cells(ii, 2).Value = Convert.ToString(.Field("voog"))
        ' The period is the year plus the zero-padded month, so year 2019 and month 3 give
        ' 2019-03.
        xWorkSheet.Cells(ii, 3).Value = MYEAR & "-" & Vb6Format(MMONTH, "00")
        xWorkSheet.Cells(ii, 4).Value = Convert.ToString(.Field("tarne"))
        xWorkSheet.Cells(ii, 5).Value = Convert.ToString(.Field("koht"))
        xWorkSheet.Cells(ii, 6).Value = Convert.ToString(.Field("transa"))
        xWorkSheet.Cells(ii, 7).Value = Convert.ToString(.Field("liige"))
        xWorkSheet.Cells(ii, 8).Value = Convert.ToString(.Field("tehing"))
        xWorkSheet.Cells(ii, 9).Value = Convert.ToString(.Field("riik"))
        xWorkSheet.Cells(ii, 10).Value = Convert.ToString(.Field("cn"))
        ' Numeric columns are written as Double so Excel stores numbers, not text.
        xWorkSheet.Cells(ii, 11).Value = CDbl(.Field("neto"))
        xWorkSheet.Cells(ii, 12).Value = CDbl(.Field("kogus"))
        xWorkSheet.Cells(ii, 13).Value = Convert.ToString(.Field("myh"))
        xWorkSheet.Cells(ii, 14).Value = CDbl(.Field("kaups"))
        xWorkSheet.Cells(ii, 15).Value = Convert.ToString(.Field("kaupv"))
        xWorkSheet.Cells(ii, 16).Value = CDbl(.Field("stats"))
        xWorkSheet.Cells(ii, 17).Value = Convert.ToString(.Field("statv"))


        Counter = Counter + 1

        ' The cursor moves before the progress update, so a cancel leaves the rows written so far
        ' only in memory, because the save is never reached.
        .NextRec()

        ProgressStep = ProgressStep + 1
        If Not me_Callback.Notify(123, SAFBaseNotifies.ProcessMsg, UIStrings.SStr(UIStrings.safStrings.msg_Export) & Vb6Format(StepPercent * (ProgressStep - 1), "###") & " %", Nothing) Then
          GoTo err1
        End If
        ii = ii + 1
      End While
    End With

    ' A failed save reaches ErrorHandler, so no success is reported for a file that was not
    ' written.
    On Error GoTo ErrorHandler
    ' Saves under the adjusted file name, which may differ from the name the package was opened
    ' with only if SetFileName changed it.
    xls.SaveAs(New FileInfo(me_FileName))

    If Not me_Callback.Notify(SAFEventsSource.MarkProgrEventSource, SAFBaseNotifies.ProcessMsg, UIStrings.SStr(UIStrings.safStrings.msg_sav), Nothing) Then GoTo err1

    On Error Resume Next

    If Err.Number = 0 Then me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgcriti, Msg:=UIStrings.SStr(UIStrings.safStrings.msg_ExSuccess), Style:=SAFMsgBoxStyle.Information, Param1:="Exporting Result", Param2:="")

' This is the common exit for success, cancel and abort. It releases the record objects and the
' package.
err1:
    ' The jump here can come before xls exists; Resume Next then skips the failing Dispose so the
    ' exit still completes.
    On Error Resume Next

    me_SAFObject = Nothing
    ROBJ = Nothing
    xls.Dispose()

    Exit Function

    ' Error Handler

ErrorHandler:
    ' Number and description are captured first, because the On Error statement that follows
    ' resets Err.
    Errnum = Err.Number
    Dim errDescription As String
    errDescription = Err.Description
    On Error Resume Next

    rc = me_Callback.MsgBox(MsgType:=SAFRuntimeMsg.msgstr, Msg:=errDescription & " " & CStr(Errnum), Style:=SAFMsgBoxStyle.Exclamation + SAFMsgBoxStyle.AbortRetryIgnore, Param1:="", Param2:="")

    ' Retry runs the failing statement again and Ignore continues after it; Abort, or any other
    ' answer, leaves through err1.
    If rc = SAFMsgBoxResult.RetryResponse Then
      ' Retry
      Resume
    ElseIf rc = SAFMsgBoxResult.IgnoreResponse Then
      ' Ignore
      Resume Next
    End If

    Resume err1
  End Function

  ''' <summary>
  ''' Returns False when no object is passed and True otherwise, after resetting FileMask to the
  ''' xlsx mask. No reference to the object is kept.
  ''' </summary>
  Private Function SetOptions(ByVal SAFObject As ISAFObject, ByVal Selection As Object) As Boolean Implements SAFPluginNET.ISAFImportExportNET.SetOptions
    Dim ServiceName As String

    ServiceName = ""

    me_SAFObject = SAFObject

    If me_SAFObject Is Nothing Then
      Exit Function
    End If

    ServiceName = me_SAFObject.SAFType

    Call set_ParamsValue(me_Properties, New String() {"FileMask"}, UIStrings.SStr(UIStrings.safStrings.strIFileMaskXLSX, "", ""))

    SetOptions = True
    me_SAFObject = Nothing
  End Function

  ''' <summary>
  ''' Fills the default parameters: the xlsx file mask, Normal mode and Ask as the error response.
  ''' New calls it, since .NET raises no Class_Initialize event.
  ''' </summary>
  Private Sub Class_Initialize()
    me_Properties = CreateParams

    Call set_ParamsValue(me_Properties, New String() {"FileMask"}, UIStrings.SStr(UIStrings.safStrings.strIFileMaskXLSX, "", ""))

    Call set_ParamsValue(me_Properties, New String() {"Mode"}, "Normal")
    Call set_ParamsValue(me_Properties, New String() {"ErrResponse"}, "Ask")
  End Sub

  Sub New()
    MyBase.New()
    Class_Initialize()
  End Sub

  ''' <summary>
  ''' Drops the references held in the fields.
  ''' </summary>
  Private Sub Class_Terminate()
    me_Properties = Nothing
    me_SAFObject = Nothing
    RowObject = Nothing
  End Sub

  ''' <summary>
  ''' Appends .xlsx only when the name is not blank and contains a backslash, so C:\out\intra
  ''' becomes C:\out\intra.xlsx while a bare intra stays unchanged. Under Option Compare Text, a
  ''' name ending in .XLSX already counts as having the extension.
  ''' </summary>
  Private Sub SetFileName()
    If Trim(me_FileName) <> "" Then
      If InStr(me_FileName, "\", CompareMethod.Text) > 0 Then
        If UCase(Right(me_FileName, 5)) <> ".xlsx" Then me_FileName = me_FileName & ".xlsx"
      End If
    End If
  End Sub

  ''' <summary>
  ''' Import is not handled; the function returns Nothing.
  ''' </summary>
  Function ImportData(ByVal SAFConnect As SAFTypeLibNET.ISAFConnect, ByVal FileName As String) As Object Implements SAFPluginNET.ISAFImportExportNET.ImportData

  End Function

  ''' <summary>
  ''' An empty mask, to match the empty import.
  ''' </summary>
  Public ReadOnly Property ImportFileMask As String Implements SAFPluginNET.ISAFImportExportNET.ImportFileMask
    Get
      Return ""
    End Get
  End Property

  Property IsNETPlugin As Boolean Implements SAFPluginNET.ISAFImportExportNET.IsNETPlugin

  Property Mode As String Implements SAFPluginNET.ISAFImportExportNET.Mode
End Class
