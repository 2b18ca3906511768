Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.mshtml
Imports System.Data.OleDb
Partial Public Class frmClient
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles Me.FormClosing, so this runs on every close attempt, whether from the user,
    ''' Application.Exit or Windows shutdown. It never sets e.Cancel, so nothing here stops the
    ''' window from closing.
    ''' </summary>
    Private Sub frmClient_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The server connection is dropped first, so disConnectFromServer runs before quitProgram
        ' and while the form and its controls still exist.
        cClientSocket.disConnectFromServer()
        quitProgram()
    End Sub

    ''' <summary>
    ''' Switches the top area from the logo to the browser pane and records that choice in the
    ''' form-level iDisplay. It loads no page, so browserTop shows whatever content it already
    ''' holds.
    ''' </summary>
    Public Sub displayTopBrowser()
        ' iDisplay is set before the visibility changes, so any code that reads it sees the new
        ' value. Other methods can check it to tell which top view was last chosen.
        iDisplay = cDisplayBrowser
        ' The logo is hidden before the browser is shown, so at no point are both visible at once.
        lblLogo.Visible = False
        browserTop.Visible = True
    End Sub

End Class
