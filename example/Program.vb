' Does the host program's part: loads the plug-in as the host does and runs one INTRASTAT export
' against the database that stubs/pgstart.sh started.
' Usage: dotnet run --project example -- <declaration id> <output file> [EN|SE|NO]
Imports Mellaria.SAF.SAFIntrastatNET
Imports Mellaria.SAF.SAFPluginNET
Imports Mellaria.SAF.SAFTypeLibNET

''' <summary>
''' Runs one export the way the host would. Main takes the declaration id, output path and optional
''' language from the arguments, prints each plug-in type DefaultPlugin offers, then creates the
''' exporter by name and gives it a ConsoleCallback before any other call. It opens the declaration
''' through SAFPgConnect and calls ExportData only when SetOptions returns True. ConsoleCallback
''' prints the exporter's messages and reads the answers from standard input.
''' </summary>
Module Program
    ''' <summary>
    ''' Returns 2 on a usage error, 1 when SetOptions refuses the declaration and 0 otherwise; the
    ''' result of ExportData is not looked at.
    ''' </summary>
    Function Main(Args() As String) As Integer
        If Args.Length < 2 Then
            Console.Error.WriteLine("usage: Example <declaration id> <output file> [EN|SE|NO]")
            Return 2
        End If
        Dim Id As Integer = CInt(Args(0))
        Dim Language As SAFLanguageEnum = SAFLanguageEnum.SAFLanguageEN
        ' Parse ignores case, so "se" gives "SAFLanguagese", which matches SAFLanguageSE; text
        ' that names no member throws.
        If Args.Length > 2 Then Language = [Enum].Parse(Of SAFLanguageEnum)("SAFLanguage" & Args(2), True)
        Dim Connect As New SAFPgConnect(Environment.GetEnvironmentVariable("SAF_DB"))

        Dim Plugin As ISAFPluginNET = New DefaultPlugin
        For Each Info In Plugin.PluginTypes()
            Console.WriteLine(Info.ClassName & " (replaces " & Info.ClassToReplace & ") for " & String.Join(", ", Info.SupportedSAFTypes) & ": " & Info.Description(Language))
        Next
        Dim Exporter As ISAFImportExportNET = Plugin.CreatePlugin("SAFIntrastatExp", Language)
        Exporter.Callback = New ConsoleCallback
        ' The host shows the plug-in's parameter set to the user and hands it back.
        Exporter.Properties = Exporter.Properties

        Dim Declaration As ISAFObject = Connect.Parent.InitObject("DPINTRASTAT", "", "id=" & Id, "", SAFRecordSetType.snapshot)
        If Not Exporter.SetOptions(Declaration, Id) Then Return 1
        Console.WriteLine("FileMask: " & CStr(Exporter.Properties("FileMask")))
        Exporter.ExportData(Declaration, Id, Args(1))
        Return 0
    End Function
End Module

''' <summary>The host's dialogs on the console: answers are read from standard input.</summary>
Class ConsoleCallback
    Implements ISAFCallback

    Public Function MsgBox(MsgType As SAFRuntimeMsg, Msg As String, Style As SAFMsgBoxStyle, Optional Param1 As String = "", Optional Param2 As String = "") As SAFMsgBoxResult Implements ISAFCallback.MsgBox
        Console.WriteLine(If(Param1 = "", "", Param1 & ": ") & Msg)
        ' Only the button bits are kept: SAFQuestionYesNo, 36, gives 4 (YesNo), while
        ' SAFExclamation, 48, gives 0 and returns without a prompt.
        Select Case Style And 7
            Case SAFMsgBoxStyle.YesNo
                Console.Write("[y/n] ")
                Return If(Answer() = "y", SAFMsgBoxResult.YesResponse, SAFMsgBoxResult.NoResponse)
            Case SAFMsgBoxStyle.AbortRetryIgnore
                Console.Write("[a/r/i] ")
                Select Case Answer()
                    Case "r" : Return SAFMsgBoxResult.RetryResponse
                    Case "i" : Return SAFMsgBoxResult.IgnoreResponse
                End Select
                Return SAFMsgBoxResult.AbortResponse
        End Select
        Return Nothing
    End Function

    Private Shared Function Answer() As String
        Dim Line As String = Console.ReadLine()
        ' PadRight(1) keeps Substring working on empty input: " Yes" gives "y", and a blank line
        ' or end of input gives " ", which matches no answer.
        Return If(Line, "").Trim().ToLowerInvariant().PadRight(1).Substring(0, 1)
    End Function

    Public Function Notify(Source As SAFEventsSource, Notification As SAFBaseNotifies, Message As String, Value As Object) As Boolean Implements ISAFCallback.Notify
        ' Always True, so the console never cancels the export.
        If Message <> "" Then Console.WriteLine(Message)
        Return True
    End Function
End Class
