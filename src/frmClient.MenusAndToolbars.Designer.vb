Partial Class frmClient
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuBondTutor As System.Windows.Forms.ToolStripMenuItem
 
    Friend WithEvents mnuOptionTutor As System.Windows.Forms.ToolStripMenuItem
 
    Friend WithEvents CAPMTutorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdSupport As AxMSFlexGridLib.AxMSFlexGrid
 
    Friend WithEvents ParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbAnalyticCurrency As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents UserTipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents QuotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbPosition As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripDropDownButton5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbPositionCurrency As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmbAnalytics As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ViewQuoteWindowToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateQuoteWindowToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebQuoteWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TradingHistoryAndReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PerformanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoryOfAllStudentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSessionHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetachSupportBrowserFromQuoteWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetachSupportBrowser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewPricesAndQuantities As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StartPingTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetPingFrequencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecondsToolStripMenuItem As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SynchronizePortfolioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSessionHistoryToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
End Class
