Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports IxdeLio
Imports Xunit

' The hardware model is a process-wide setting, so all tests that set it stay in this one class.
Public Class clsIxdeLioTests

    ''' <summary>
    ''' Builds a 240 by 294 form whose fresh main menu holds one item per given text, so no texts
    ''' give an empty menu.
    ''' </summary>
    Private Shared Function NewForm(name As String, ParamArray items As String()) As Form
        Dim form As New Form With {.Name = name, .Size = New Size(240, 294), .Menu = New MainMenu()}
        For Each item In items
            form.Menu.MenuItems.Add(item)
        Next
        Return form
    End Function

    Private Shared Function Panel(enabled As Boolean) As InputPanel
        Return New InputPanel With {.Enabled = enabled, .Bounds = New Rectangle(0, 214, 240, 80)}
    End Function

    ' GetWorkingDimensions on the model, as {top, left, height, width}.
    Private Shared Function Fit(model As String, form As Form, Optional sip As Object = Nothing) As Long()
        ' Each call sets the model in the process environment itself instead of relying on one
        ' left by an earlier test.
        Environment.SetEnvironmentVariable("IXDELIO_HARDWARE", model)
        ' The -1 seeds show which outputs the call left unset if it stops early.
        Dim r As Long() = {-1, -1, -1, -1}
        Call New clsIxdeLio().GetWorkingDimensions(form, r(0), r(1), r(2), r(3), sip)
        Return r
    End Function

    Private Shared Function Plain(form As Form) As Long()
        ' Top is the form height less its client height. For example, a 270-high client area gives
        ' top 24 and expected height 246.
        Dim top As Long = form.Height - form.ClientRectangle.Height
        Return {top, form.ClientRectangle.Left, form.ClientRectangle.Height - top, form.ClientRectangle.Width}
    End Function

    <Fact>
    Public Sub WorkingAreaOfAnUnnamedModelIsTheClientAreaBelowTheNonClientHeight()
        Dim form = NewForm("frm")
        ' With no model named, the call is expected to give Plain's values and keep the menu.
        Assert.Equal(Plain(form), Fit("", form))
        Assert.NotNull(form.Menu)
    End Sub

    <Theory>
    <InlineData("BEU", FormWindowState.Normal)>
    <InlineData("DAP", FormWindowState.Normal)>
    <InlineData("MC75", FormWindowState.Normal)>
    <InlineData("DSVIISC", FormWindowState.Maximized)>
    Public Sub MaximizedFormTurnsNormalAtTheWorkingAreaSizeOnBeuDapMc75(model As String, state As FormWindowState)
        Dim form = NewForm("frm", "File")
        form.WindowState = FormWindowState.Maximized
        Fit(model, form)
        Assert.Equal(state, form.WindowState)
        ' Only forms turned Normal are checked for size, against the primary screen's working
        ' area.
        If state = FormWindowState.Normal Then Assert.Equal(Screen.PrimaryScreen.WorkingArea.Size, form.Size)
    End Sub

    <Fact>
    Public Sub Mv100TakesTheMenuOffTheHeightOnlyWhenTheMenuHasItems()
        Dim withItems = NewForm("frm", "File")
        ' Both "mv100" and "MV100" are used, so case should not matter. With items, 25 comes off
        ' the height.
        Assert.Equal(Plain(withItems)(2) - 25, Fit("mv100", withItems)(2))
        Dim empty = NewForm("frm")
        Assert.Equal(Plain(empty), Fit("MV100", empty))
    End Sub

    <Theory>
    <InlineData("DSVIISC")>
    <InlineData("beu")>
    <InlineData("DAP")>
    Public Sub DsviiscBeuDapDropAnEmptyMenuAndKeepOneWithItems(model As String)
        Dim empty = NewForm("frm")
        Dim r = Fit(model, empty)
        Assert.Null(empty.Menu)
        ' Once the empty menu is dropped, top is expected to be 0 and height the whole client
        ' height.
        Assert.Equal({0, empty.ClientRectangle.Height}, {r(0), r(2)})
        Dim withItems = NewForm("frm", "File")
        Assert.Equal(Plain(withItems), Fit(model, withItems))
        Assert.NotNull(withItems.Menu)
    End Sub

    <Fact>
    Public Sub Mc75AddsFileToAnEmptyMenuButNotOnTheStatusFormAndTurnsTheInputPanelOff()
        Dim form = NewForm("frm")
        Dim sip = Panel(True)
        Assert.Equal(Plain(form), Fit("MC75", form, sip))
        Assert.Equal("File", form.Menu.MenuItems(0).Text)
        Assert.False(sip.Enabled)
        Dim status = NewForm("frmDisplayStatus")
        Fit("MC75", status)
        ' On the form named frmDisplayStatus no File item is added.
        Assert.Equal(0, status.Menu.MenuItems.Count)
    End Sub

    <Fact>
    Public Sub EmptyMenuOfAFormBelowTop100IsDropped()
        Dim low = NewForm("frmDisplayStatus")
        ' Top 150 drops the empty menu while Top 100 keeps it, so 100 itself is on the keeping
        ' side.
        low.Top = 150
        Dim r = Fit("MC75", low)
        Assert.Null(low.Menu)
        Assert.Equal({0, low.ClientRectangle.Height}, {r(0), r(2)})
        Dim high = NewForm("frmDisplayStatus")
        high.Top = 100
        Fit("MC75", high)
        Assert.NotNull(high.Menu)
    End Sub

    <Fact>
    Public Sub EnabledInputPanelComesOffTheHeightInPlaceOfTheMv100MenuAllowance()
        Dim form = NewForm("frm")
        ' An enabled panel takes its 80-high bounds off the height. A disabled one changes
        ' nothing.
        Assert.Equal(Plain(form)(2) - 80, Fit("", form, Panel(True))(2))
        Assert.Equal(Plain(form), Fit("", form, Panel(False)))
        Dim withItems = NewForm("frm", "File")
        ' With MV100 and items, only 80 comes off, not 80 plus 25.
        Assert.Equal(Plain(withItems)(2) - 80, Fit("MV100", withItems, Panel(True))(2))
    End Sub

    <Fact>
    Public Sub AnErrorEndsTheCallSilentlyWithTheOutputsAsFarAsTheyGot()
        ' A null form is expected to leave all four outputs at -1 without throwing.
        Assert.Equal({-1L, -1, -1, -1}, Fit("", Nothing))
        Dim form = NewForm("frm")
        ' A sip that is not an InputPanel is expected to be ignored.
        Assert.Equal(Plain(form), Fit("", form, "no input panel"))
    End Sub

End Class
