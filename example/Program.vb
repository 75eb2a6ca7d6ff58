' A caller of the library: a form whose menu holds the items named on the command line and an
' enabled input panel, fitted to the model that IXDELIO_HARDWARE names.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports IxdeLio

Module Program
    Sub Main(args As String())
        Dim form As New Form With {.Size = New Size(240, 294), .Menu = New MainMenu()}
        For Each item In args
            form.Menu.MenuItems.Add(item)
        Next
        Dim panel As New InputPanel With {.Enabled = True, .Bounds = New Rectangle(0, 214, 240, 80)}
        Dim top, left, height, width As Long

        Call New clsIxdeLio().GetWorkingDimensions(form, top, left, height, width, panel)

        Console.WriteLine("top {0}, left {1}, height {2}, width {3}", top, left, height, width)
        Console.WriteLine("menu: {0}", If(form.Menu Is Nothing, "none",
            "[" & String.Join(", ", form.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text)) & "]"))
        Console.WriteLine("input panel: {0}", If(panel.Enabled, "on", "off"))
        Console.WriteLine("window state: {0}", form.WindowState)
    End Sub
End Module
