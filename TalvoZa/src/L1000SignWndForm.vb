''' <summary>
''' The signing window shown full screen on the L1000's own screen. The SDK draws the signature
''' into it; OK saves the image through MainWnd, Cancel clears the pad through MainWnd.
''' </summary>
Public Class L1000SignWndForm
    Inherits System.Windows.Forms.Form

    Private m_tbStatus As TextBox
    Private m_mainWnd As MainWnd

    Public Sub New(ByVal mainWnd As MainWnd)
        m_mainWnd = mainWnd
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Text = "L1000SignWndForm"

        Dim cancelBtn As New Button()
        cancelBtn.Left = 440
        cancelBtn.Top = 730
        cancelBtn.Width = 100
        cancelBtn.Height = 50
        cancelBtn.Text = "Cancel"
        AddHandler cancelBtn.Click, AddressOf Me.CancelBtn_Click
        Me.Controls.Add(cancelBtn)

        Dim okBtn As New Button()
        okBtn.Left = 740
        okBtn.Top = 730
        okBtn.Width = 100
        okBtn.Height = 50
        okBtn.Text = "OK"
        AddHandler okBtn.Click, AddressOf Me.OKBtn_Click
        Me.Controls.Add(okBtn)

        ' MainWnd's status callback finds this box by its name.
        m_tbStatus = New TextBox()
        m_tbStatus.Name = "L1000_tbStatus"
        m_tbStatus.ReadOnly = True
        m_tbStatus.Left = 50
        m_tbStatus.Top = 660
        m_tbStatus.Width = 1180
        m_tbStatus.Height = 50
        m_tbStatus.Text = "You may start signing now."
        Me.Controls.Add(m_tbStatus)
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' MainWnd's buttons are private, so they are found by name.
        CType(m_mainWnd.Controls.Find("ClearL398Btn", True)(0), Button).PerformClick()
        m_tbStatus.Text = "You may start signing now."
    End Sub

    Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        CType(m_mainWnd.Controls.Find("SaveImageL398Btn", True)(0), Button).PerformClick()
        ' Read after the save has run, so this copies the status the save left.
        m_tbStatus.Text = CType(m_mainWnd.Controls.Find("textL398Status", True)(0), TextBox).Text
    End Sub

End Class
