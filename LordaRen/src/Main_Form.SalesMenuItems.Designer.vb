Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuRptJobProf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvFreightAdj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrencyReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptOtherCurrency As ToolStripMenuItem
    Friend WithEvents MnuRptSalesbyCurrency As ToolStripMenuItem
    Friend WithEvents MnuRptSalesbyCurrencyDetail As ToolStripMenuItem
    Public WithEvents MnuRptSalesHdg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesLocn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSaleSuppl As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuRptSalesDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesOrders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesRecv As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuRptSalesSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesByCurrencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesCurrency2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesCurrencyDetails2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesByCustmerNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesSBC2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesSBCItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesSBCItemDtl2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesItemInvoice2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesSBCustMonthly2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptCustMargins2 As ToolStripMenuItem
    Friend WithEvents MnuRptSBCTurn2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesValue2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesVar2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalesByItemNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesSBItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesSBItemMonthly2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptItemShip2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptSalesItmVar2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptItemWLY2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptItemVol2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuToolsSaleInvoices As ToolStripMenuItem
    Friend WithEvents RptMnuINVCSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptINVCBT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptJonWMGN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuToolsFoodstuffs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRptInvUse As ToolStripMenuItem
    Friend WithEvents MnuRptSaleBackOrders As ToolStripMenuItem
    Friend WithEvents MnuToolItemLabels As ToolStripMenuItem
End Class
