' Stand-in for the host program's parameter type library: a named-value set that the host reads back.
Namespace SAFParamsTypeLib
    Public Interface ISAFParams
        Default Property Value(Name As String) As Object
    End Interface

    Public Class SAFParams
        Implements ISAFParams

        Private ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public Property Value(Name As String) As Object Implements ISAFParams.Value
            Get
                Dim Result As Object = Nothing
                Values.TryGetValue(Name, Result)
                Return Result
            End Get
            Set(NewValue As Object)
                Values(Name) = NewValue
            End Set
        End Property
    End Class

    Public Module SAFParamsValues
        Public Property ParamsValue(Params As ISAFParams, Name As String) As Object
            Get
                Return Params(Name)
            End Get
            Set(Value As Object)
                Params(Name) = Value
            End Set
        End Property
    End Module
End Namespace
