''' <summary>
''' One query parameter and its value. Pairs sort by parameter name in byte order, as the signed
''' query needs.
''' </summary>
Public Class PairOfPraAndValue
    Implements IComparable

    Private mstrParameter As String
    Private mstrValue As String

    Public Sub New(ByVal Parameter As String, ByVal Value As String)
        mstrParameter = Parameter
        mstrValue = Value
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return String.CompareOrdinal(mstrParameter, DirectCast(obj, PairOfPraAndValue).mstrParameter)
    End Function

    ''' <summary>
    ''' "name=value", each encoded by EncodeRFC3986.
    ''' </summary>
    Public Function GetEncodedAndConectedChainedString() As String
        Return EncodeRFC3986(mstrParameter) & "=" & EncodeRFC3986(mstrValue)
    End Function

End Class
