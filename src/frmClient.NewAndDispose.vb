Imports System.Net.Sockets
Imports System.Environment

Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    Private pingStart As Boolean = False

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on an explicit Dispose call, not during
        ' finalization, and is skipped when the form holds no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal always runs, so the form's own resources are released even without
        ' components.
        MyBase.Dispose(disposing)
    End Sub
End Class
