' Computes the usable client area of a Windows CE form and adjusts the form, its menu and an
' optional input panel according to the hardware string that the device object reports. The
' constructor records the assembly folder and creates that device object. GetWorkingDimensions
' then restores maximized forms on some hardware, derives top, left, height and width from the
' client rectangle, applies menu rules per device, and subtracts the height of an enabled input
' panel. Results come back through the ByRef Long parameters.
Option Strict On
Option Explicit On

Imports RENSAFENClass
Imports System.IO
Imports System.Reflection
Imports Microsoft.WindowsCE.Forms
Imports System.Windows.Forms
Imports System.Drawing

Public Class clsIxdeLio

#Region "Member Variables"

    Private m_sPath As String
    Private m_oDevice As RENSAFENClass.clsDevice

#End Region


    Public Sub New()
        ' The folder ends with a backslash, so a file name can be appended directly.
        m_sPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase) & "\"
        m_oDevice = New RENSAFENClass.clsDevice
    End Sub

    Public Sub GetWorkingDimensions(ByRef oForm As Form, ByRef lWorkingTop As Long, ByRef lWorkingLeft As Long, ByRef lWorkingHeight As Long, ByRef lWorkingWidth As Long, Optional ByVal oInputPanelVariant As Object = Nothing)

        ' Any runtime error jumps to the empty label, so the outputs keep whatever had been
        ' assigned before the failure.
        On Error GoTo ExitOnError

        Dim lMenuSIP As Long = 0


        If m_oDevice.GetHardware = "BEU" Or m_oDevice.GetHardware = "DAP" Or m_oDevice.GetHardware = "MC75" Then
            ' A maximized form is set back to Normal and sized to the screen working area.
            If oForm.WindowState = FormWindowState.Maximized Then
                oForm.WindowState = FormWindowState.Normal
                oForm.Height = Screen.PrimaryScreen.WorkingArea.Height
                oForm.Width = Screen.PrimaryScreen.WorkingArea.Width
            End If
        End If

        If m_oDevice.GetHardware = "MC75" Then
            If Not oInputPanelVariant Is Nothing Then
                Dim InputModePanel As InputPanel = CType(oInputPanelVariant, InputPanel)

                With InputModePanel
                    ' On MC75 the panel is disabled here, so the panel subtraction at the end is
                    ' skipped on that device.
                    If .Enabled Then .Enabled = False
                End With
            End If
        End If

        ' The top is the non-client height. For example, a form height of 320 with a client height
        ' of 294 gives a top of 26 and a working height of 268.
        lWorkingTop = oForm.Height - oForm.ClientRectangle.Height
        lWorkingLeft = oForm.ClientRectangle.Left


        lWorkingHeight = oForm.ClientRectangle.Height - lWorkingTop
        lWorkingWidth = oForm.ClientRectangle.Width

        If Not oForm.Menu Is Nothing Then

            If String.Compare(m_oDevice.GetHardware, "MV100", True) = 0 Then
                
                If oForm.Menu.MenuItems.Count > 0 Then

                    ' On MV100 a non-empty menu costs 25 units of height. If the input panel is
                    ' enabled later, that reduction is added back, because the panel height is
                    ' subtracted instead.
                    lMenuSIP = -25

                    lWorkingHeight += lMenuSIP

                End If
            ElseIf String.Compare(m_oDevice.GetHardware, "DSVIISC", True) = 0 Or String.Compare(m_oDevice.GetHardware, "BEU", True) = 0 Or String.Compare(m_oDevice.GetHardware, "DAP", True) = 0 Then
                'just strip the menu item if frm empty
                If oForm.Menu.MenuItems.Count = 0 Then
                    ' An empty menu is removed, so the top becomes 0 and the height is recomputed
                    ' from the client rectangle.
                    oForm.Menu = Nothing
                    lWorkingTop = 0
                    lWorkingHeight = oForm.ClientRectangle.Height - lWorkingTop

                End If

            ElseIf String.Compare(m_oDevice.GetHardware, "MC75", True) = 0 Then

                ' An empty MC75 menu gets a "File" item, except on the form named
                ' frmDisplayStatus.
                If oForm.Menu.MenuItems.Count = 0 And oForm.Name <> "frmDisplayStatus" Then

                    Dim SIPButton As New System.Windows.Forms.MenuItem
                    SIPButton.Text = "File"
                    oForm.Menu.MenuItems.Add(SIPButton)

                End If

            End If

        End If

        If String.Compare(m_oDevice.GetHardware, "DSVIISC", True) = 0 Or String.Compare(m_oDevice.GetHardware, "BEU", True) = 0 Or String.Compare(m_oDevice.GetHardware, "DAP", True) = 0 Or String.Compare(m_oDevice.GetHardware, "MC75", True) = 0 Then
            
            ' AndAlso stops Menu from being read when it is Nothing.
            If ((oForm.Top > 100) AndAlso (Not oForm.Menu Is Nothing)) _
            AndAlso oForm.Menu.MenuItems.Count = 0 Then
                oForm.Menu = Nothing
                lWorkingTop = 0
                lWorkingHeight = oForm.ClientRectangle.Height - lWorkingTop
            End If
        End If

        If Not oInputPanelVariant Is Nothing Then
            Dim InputModePanel As InputPanel = CType(oInputPanelVariant, InputPanel)

            With InputModePanel
                If .Enabled Then
                    lWorkingHeight = lWorkingHeight - .Bounds.Height
                    If lMenuSIP <> 0 Then
                        lWorkingHeight = lWorkingHeight - lMenuSIP
                    End If
                End If
            End With
        End If

        Exit Sub

ExitOnError:

    End Sub

End Class
