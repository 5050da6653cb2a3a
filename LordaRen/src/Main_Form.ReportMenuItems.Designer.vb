Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuRptOtherFrt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GSTReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptOtherGST As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptGSTExceptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptCustPmts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptJobList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptPlItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptJobActivity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptPurchItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuRptPurchPaid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInventoryVal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartJobList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartCustSales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartSPSumm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvAVM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSPRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptBSWLY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartCustTurnover As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptPRFWLY As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents MnuToolsEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvLcn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSPMargins As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartCustMargins As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuChartSPMargins As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptGLConsTB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptPLBFC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptJobTrn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuBgtAlert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptProdSch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptPurchPayable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvCosts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuToolsACC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptOtherTBActSum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuToolCurrency As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptPurchCurrency As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuToolsSaleOrders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuToolsPurchaseOrders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvOrderForm As Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuInvSaleForm As Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvPrices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptGLConBgtComp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RptMnuGLConBgtFCast As System.Windows.Forms.ToolStripMenuItem
End Class
