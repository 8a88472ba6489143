' Stand-in for the host program's VB6 helper: VB6's Format for the date and number formats the plug-in uses.
Imports System.Globalization

Namespace VB6Helper
    Public Module VB6Helper
        ''' <summary>
        ''' A format with letters is a date format (y, m, d, h, n, s; m right after h is minutes);
        ''' any other is a number format such as "00" or "###".
        ''' </summary>
        Public Function Vb6Format(Value As Object, Format As String) As String
            If Not Format.Any(AddressOf Char.IsLetter) Then Return CDbl(Value).ToString(Format, CultureInfo.InvariantCulture)
            Dim Moment As Date = CDate(Value)
            Dim Result As New Text.StringBuilder
            Dim Previous As Char = Nothing
            Dim i As Integer = 0
            While i < Format.Length
                Dim Letter As Char = Char.ToLowerInvariant(Format(i))
                Dim Run As Integer = 1
                While i + Run < Format.Length AndAlso Char.ToLowerInvariant(Format(i + Run)) = Letter
                    Run += 1
                End While
                Dim Digits As String = If(Run > 1, "00", "0")
                Select Case Letter
                    Case "y"c : Result.Append(If(Run >= 4, Moment.Year.ToString("0000"), (Moment.Year Mod 100).ToString("00")))
                    Case "d"c : Result.Append(Moment.Day.ToString(Digits))
                    Case "h"c : Result.Append(Moment.Hour.ToString(Digits))
                    Case "n"c : Result.Append(Moment.Minute.ToString(Digits))
                    Case "s"c : Result.Append(Moment.Second.ToString(Digits))
                    Case "m"c : Result.Append(If(Previous = "h"c, Moment.Minute, Moment.Month).ToString(Digits))
                    Case Else : Result.Append(Format, i, Run)
                End Select
                Previous = Letter
                i += Run
            End While
            Return Result.ToString()
        End Function
    End Module
End Namespace
