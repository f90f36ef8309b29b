' Partial declaration of a Windows Forms dialog holding its designer-managed controls: an export
' button, a panel with a DevExpress grid control and grid view, and ten hyperlink label controls.
' Disposal releases the designer's component container before the base form cleans up.
Imports MySql.Data.MySqlClient
Imports rennoVex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' Components are released only on explicit disposal; components stays Nothing when the
            ' designer registered none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnExport As Windows.Forms.Button
    Friend WithEvents pnlTapHidden As Windows.Forms.Panel
    Friend WithEvents gcTapHidden As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvTapHidden As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents hlcFindDuplicateInvoicePurchase As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcMatchInvoiceLedgerPurchase As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcFindUnledgerInvoicePurchase As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcMatchInvoiceLedgerSupply As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcFindUnledgerInvoiceSupply As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcFindDuplicateInvoiceSupply As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcFindInvalidTaxCodePurchase As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcFindInvalidTaxCodeSupply As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcFindNoSourceLedgerRecord As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcCheckCount As DevExpress.XtraEditors.HyperlinkLabelControl

    ''' <summary>
    ''' This holds the class name as literal text, so it must be edited by hand if the form is
    ''' renamed.
    ''' </summary>
    Private Const _ModuleName As String = "frmGafInfo"

End Class
