' Stand-in for the device library's RENSAFENClass.clsDevice, which can't be had here: it gives the
' hardware model code (MV100, DSVIISC, BEU, DAP, MC75...) from the IXDELIO_HARDWARE environment
' variable, or "" where that is not set.
Namespace RENSAFENClass
    Public Class clsDevice
        Public Function GetHardware() As String
            Return If(Environment.GetEnvironmentVariable("IXDELIO_HARDWARE"), "")
        End Function
    End Class
End Namespace
