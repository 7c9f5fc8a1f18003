' Designer half of the main window form, holding its components container, a timer and two interop
' callback delegate fields.
Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainWnd

    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    Private m_clrOriginalDrawAreaBackColor As System.Drawing.Color

    ''' <summary>
    ''' Kept as a field so the delegate stays referenced for as long as the form lives.
    ''' </summary>
    Dim _StatusCallback As ImportDll.SignatureStatusCallback

    Private _RealDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA

    Private m_L1000SignWndForm As L1000SignWndForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
