Namespace SelteRen
''' <summary>
''' Plain .NET helpers shared by the SelteRen plug-ins.
''' </summary>
Module SelteRen_DotNetFunctions
    ''' <summary>
    ''' Maps Value linearly from [FromLow, FromHigh] onto [ToLow, ToHigh]. An empty source range
    ''' (FromLow = FromHigh) maps to ToLow.
    ''' </summary>
    Public Function MapValue(FromLow As Double, FromHigh As Double, ToLow As Double, ToHigh As Double, Value As Double) As Double
        If FromHigh = FromLow Then Return ToLow
        Return ToLow + (Value - FromLow) * (ToHigh - ToLow) / (FromHigh - FromLow)
    End Function
End Module
End Namespace
