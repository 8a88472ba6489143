' Stand-in for the host program's service functions: the message language and small helpers.
Imports System.Globalization
Imports Mellaria.SAF.SAFParamsTypeLib

Namespace ServFunctions
    Public Enum SAFLanguage
        SAF_ENG = 1
        SAF_EST = 2
        SAF_RUS = 3
    End Enum

    Public Module SAFServFunctions
        Public SAFLang As SAFLanguage

        Public Function SQLDate(Value As Object) As String
            Return "'" & CDate(Value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
        End Function

        Public Function CreateParams() As ISAFParams
            Return New SAFParams
        End Function

        Public Sub set_ParamsValue(Params As ISAFParams, Names() As String, Value As Object)
            For Each Name In Names
                Params(Name) = Value
            Next
        End Sub

        Public Function GetSAFTempPath() As String
            Return IO.Path.GetTempPath()
        End Function
    End Module
End Namespace
