' Hosts a borderless, fixed-size signing window whose Cancel and OK buttons and status line are
' built in code. Each button works through the main window: it raises a Click event on one of the
' main window's buttons, so that window's own handlers clear or save the signature. This window
' then updates its status text to match.
Imports System.Windows
Imports System.Windows.Controls
Partial Public Class L1000SignWnd
    Inherits Window
    Public m_tbStatus As TextBlock = Nothing

    Private m_mainWnd As MainWindow

    Public Sub New(ByVal mainWnd As MainWindow)
        m_mainWnd = mainWnd

        ' This call must run first, because it creates Me.grid, which the added controls below
        ' rely on.
        Me.InitializeComponent()

        Me.WindowStyle = WindowStyle.None
        Me.ResizeMode = ResizeMode.NoResize

        Dim cancelBtn = New Button()
        cancelBtn.Name = "cancelBtn"
        cancelBtn.HorizontalAlignment = HorizontalAlignment.Left
        cancelBtn.VerticalAlignment = VerticalAlignment.Top
        ' With Left/Top alignment, margins act as absolute offsets from the grid's top-left
        ' corner.
        cancelBtn.Margin = New Thickness(440, 730, 0, 0)
        cancelBtn.Width = 100
        cancelBtn.Height = 50
        cancelBtn.Content = "Cancel"
        AddHandler cancelBtn.Click, New RoutedEventHandler(AddressOf Me.CancelBtn_Click)
        Me.grid.Children.Add(cancelBtn)

        Dim okBtn = New Button()
        okBtn.Name = "okBtn"
        okBtn.HorizontalAlignment = HorizontalAlignment.Left
        okBtn.VerticalAlignment = VerticalAlignment.Top
        okBtn.Margin = New Thickness(740, 730, 0, 0)
        okBtn.Width = 100
        okBtn.Height = 50
        okBtn.Content = "OK"
        AddHandler okBtn.Click, New RoutedEventHandler(AddressOf Me.OKBtn_Click)
        Me.grid.Children.Add(okBtn)

        m_tbStatus = New TextBlock()
        m_tbStatus.Name = "L1000_tbStatus"
        m_tbStatus.Text = "You may start signing now."
        m_tbStatus.TextAlignment = TextAlignment.Center
        m_tbStatus.HorizontalAlignment = HorizontalAlignment.Left
        m_tbStatus.VerticalAlignment = VerticalAlignment.Top
        m_tbStatus.TextWrapping = TextWrapping.NoWrap
        m_tbStatus.Margin = New Thickness(50, 660, 0, 0)
        m_tbStatus.Width = 1180
        m_tbStatus.Height = 50
        Me.grid.Children.Add(m_tbStatus)

    End Sub

    Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' RaiseEvent runs the main window's clear handlers as if that button had been clicked.
        m_mainWnd.ClearL398Btn.RaiseEvent(New RoutedEventArgs(Button.ClickEvent))
        m_tbStatus.Text = "You may start signing now."
    End Sub

    Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        m_mainWnd.SaveImageL398Btn.RaiseEvent(New RoutedEventArgs(Button.ClickEvent))
        ' This reads the status after the save handlers finish, because RaiseEvent returns only
        ' once they have run.
        m_tbStatus.Text = m_mainWnd.textL398Status.Text
    End Sub

End Class
