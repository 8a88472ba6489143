' Stand-in for the host program's type library: its objects, callbacks and enums.
' Where the two exporters name one thing twice, both names have one value (VB's MsgBox numbers).
Namespace SAFTypeLibNET
    Public Enum SAFLanguageEnum
        SAFLanguageNO = 0
        SAFLanguageEN = 1
        SAFLanguageSE = 2
    End Enum

    Public Enum SAFRecordSetType
        snapshot
        VirRO
    End Enum

    Public Enum SAFRuntimeMsg
        msgstr
        msgcriti
    End Enum

    Public Enum SAFMsgBoxStyle
        AbortRetryIgnore = 2
        YesNo = 4
        Question = 32
        Exclamation = 48
        Information = 64
        SAFAbortRetryIgnore = AbortRetryIgnore
        SAFQuestionYesNo = YesNo + Question
        SAFExclamation = Exclamation
        SAFInformation = Information
    End Enum

    Public Enum SAFMsgBoxResult
        AbortResponse = 3
        RetryResponse = 4
        IgnoreResponse = 5
        YesResponse = 6
        NoResponse = 7
        SAFRetry = RetryResponse
        SAFIgnore = IgnoreResponse
        SAFNo = NoResponse
    End Enum

    Public Enum SAFEventsSource
        MarkProgrEventSource = 1
    End Enum

    Public Enum SAFBaseNotifies
        ProgressBar = 1
        ProcessMsg = 2
    End Enum

    Public Enum enuSAFNotifies
        SAFNotifyWorkCount = SAFBaseNotifies.ProgressBar
        SAFNotifyWorkProgress = SAFBaseNotifies.ProcessMsg
    End Enum

    ''' <summary>The host's dialogs and progress display, handed to a plug-in.</summary>
    Public Interface ISAFCallback
        Function MsgBox(MsgType As SAFRuntimeMsg, Msg As String, Style As SAFMsgBoxStyle, Optional Param1 As String = "", Optional Param2 As String = "") As SAFMsgBoxResult
        ''' <summary>Returns True to go on, False to cancel.</summary>
        Function Notify(Source As SAFEventsSource, Notification As SAFBaseNotifies, Message As String, Value As Object) As Boolean
    End Interface

    ''' <summary>Rows of one host object or statement, read one at a time.</summary>
    Public Interface ISAFObject
        ReadOnly Property SAFConnect As ISAFConnect
        ReadOnly Property SAFType As String
        ReadOnly Property Field(Name As String) As Object
        ReadOnly Property Count As Integer
        Sub FirstRec()
        Sub NextRec()
        ReadOnly Property EOF As Boolean
    End Interface

    Public Interface ISAFConnect
        ReadOnly Property Parent As ISAFDatabase
        Function GetUserOption(User As Integer, Section As String, Name As String, DefaultValue As Object) As Object
    End Interface

    Public Interface ISAFDatabase
        Function InitObject(Source As String, Fields As String, Filter As String, Order As String, RecordSetType As SAFRecordSetType) As ISAFObject
    End Interface
End Namespace
