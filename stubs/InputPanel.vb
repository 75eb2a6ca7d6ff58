' Stand-in for the .NET Compact Framework's Microsoft.WindowsCE.Forms.InputPanel, the soft input
' panel (SIP) of a Windows CE device, which can't be had here. Bounds, where the device would show
' its keyboard, is set by the caller.
Imports System.Drawing

Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Public Property Enabled As Boolean
        Public Property Bounds As Rectangle
    End Class
End Namespace
