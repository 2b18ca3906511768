Option Strict Off
Option Explicit On
Imports AxMSFlexGridLib.AxMSFlexGrid
Imports System.Math
Partial Public Class frmClient
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

End Class
