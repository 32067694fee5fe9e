' Mirrors a signature pad's display in a form whose hosted control is bound to the pad library
' object, optionally swapping width and height for a rotated pad. Callers use show_form and
' hide_form, which restore and save the window position through TC_Form_Profile; user closing is
' cancelled so the same instance is reused.
Imports signotec.STPadLibNet
Imports System.Windows.Forms

Namespace ST_Pad
Friend Class ST_Pad_Monitor
    Private m_dev_idx As Integer = -1

    Public Sub New(ByRef pad As STPadLib, ByVal rotate As Boolean)
        Call Me.InitializeComponent()

        m_pad_ctl.ControlSetSTPadLib(pad)

        ' Rotation swaps the form's and the control's width and height before the control is
        ' stretched over the client area.
        If (rotate) Then
            Dim tmp As Integer = Height
            Height = Width
            Width = tmp
            Refresh()
            tmp = m_pad_ctl.Height
            m_pad_ctl.Height = m_pad_ctl.Width
            m_pad_ctl.Width = tmp
        End If

        m_pad_ctl.Location = New System.Drawing.Point(0, 0)
        ' Sizing to ClientSize after any swap keeps the control filling the form in either
        ' orientation.
        m_pad_ctl.Size = Me.ClientSize

        Me.Refresh()
    End Sub

    Public WriteOnly Property device_index() As Integer
        Set(ByVal value As Integer)
            m_dev_idx = value
        End Set
    End Property

    Public Sub set_title(ByVal title As String)
        Me.Text = title
    End Sub

    Public Sub show_form()
        Dim pos As TC_Form_Profile = New TC_Form_Profile()

        Call Me.Show()

        ' The saved position is applied after Show, once the window exists on screen.
        pos.load(Me, True)
    End Sub

    Public Sub hide_form()
        ' Only a visible form saves its position, so repeated hide calls leave the stored profile
        ' untouched.
        If Me.Visible Then
            Try
                Dim pos As TC_Form_Profile = New TC_Form_Profile()

                ' Any failure while saving or hiding is swallowed; if saving fails, the form stays
                ' shown.
                pos.save(Me, True)
                Me.Hide()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closing by the user is cancelled, so the window survives and is reused; hide_form hides it
    ''' instead. Application exit and shutdown still close it.
    ''' </summary>
    Private Sub ST_Pad_Monitor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub
    Public Sub releaseTab()
        m_pad_ctl = Nothing
    End Sub
End Class
End Namespace
