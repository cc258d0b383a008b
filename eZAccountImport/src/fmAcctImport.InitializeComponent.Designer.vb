Partial Class fmAcctImport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Transactions", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Import")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Status")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranDate")
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Amount")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RefNo")
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Payee", 0)
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Account", 1)
        Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranClass", 2)
        Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Billable", 3)
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Memo", 4)
        Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID", 5)
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranType", 6)
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TxnID", 7)
        Dim UltraGridColumn14 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name", 8)
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("BankAcct", 9)
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", 10)
        Dim UltraGridColumn17 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AcctSoftID", 11)
        Dim UltraGridColumn18 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Message", 12)
        Dim UltraGridColumn19 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ParentID", 13)
        Dim UltraGridColumn20 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AcctSoftMatchID", 14)
        Dim UltraGridColumn21 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("CustomerJob", 15)
        Dim UltraGridColumn22 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AutoApply", 16)
        Dim UltraGridColumn23 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranItems", 17)
        Dim UltraGridColumn24 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Delete", 18)
        Dim UltraGridColumn25 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ToBePrinted", 19)
        Dim UltraGridColumn26 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ClearStatus", 20)
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand2 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Dim UltraGridColumn27 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID", 0)
        Dim UltraGridColumn28 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DisplayName", 1)
        Dim UltraGridColumn29 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SubLevel", 2)
        Dim UltraGridColumn30 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SortOrder", 3)
        Dim UltraGridColumn31 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("FullName", 4)
        Dim UltraGridColumn32 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name", 5)
        Dim UltraGridColumn33 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AcctType", 6)
        Dim UltraGridColumn34 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AccountNumber", 7)
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand3 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Dim UltraGridColumn35 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name", 0)
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand4 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Transactions", -1)
        Dim UltraGridColumn36 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Import")
        Dim UltraGridColumn37 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Status")
        Dim UltraGridColumn38 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranDate", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim UltraGridColumn39 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Amount")
        Dim UltraGridColumn40 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RefNo")
        Dim UltraGridColumn41 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Payee", 0)
        Dim UltraGridColumn42 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Account", 1)
        Dim UltraGridColumn43 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranClass", 2)
        Dim UltraGridColumn44 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Billable", 3)
        Dim UltraGridColumn45 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Memo", 4)
        Dim UltraGridColumn46 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID", 5)
        Dim UltraGridColumn47 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranType", 6)
        Dim UltraGridColumn48 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TxnID", 7)
        Dim UltraGridColumn49 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name", 8)
        Dim UltraGridColumn50 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("BankAcct", 9)
        Dim UltraGridColumn51 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Description", 10)
        Dim UltraGridColumn52 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AcctSoftID", 11)
        Dim UltraGridColumn53 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Message", 12)
        Dim UltraGridColumn54 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ParentID", 13)
        Dim UltraGridColumn55 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AcctSoftMatchID", 14)
        Dim UltraGridColumn56 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("CustomerJob", 15)
        Dim UltraGridColumn57 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AutoApply", 16)
        Dim UltraGridColumn58 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TranItems", 17)
        Dim UltraGridColumn59 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Delete", 18)
        Dim UltraGridColumn60 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ToBePrinted", 19)
        Dim UltraGridColumn61 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ClearStatus", 20)
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolTipInfo5 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], "", Infragistics.Win.DefaultableBoolean.[True])
        Dim UltraToolTipInfo6 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand5 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Dim UltraGridColumn62 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID", 0)
        Dim UltraGridColumn63 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DisplayName", 1)
        Dim UltraGridColumn64 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SubLevel", 2)
        Dim UltraGridColumn65 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SortOrder", 3)
        Dim UltraGridColumn66 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("FullName", 4)
        Dim UltraGridColumn67 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Name", 5)
        Dim UltraGridColumn68 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AcctType", 6)
        Dim UltraGridColumn69 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("AccountNumber", 7)
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAcctImport))
        Me.lblFileName = New System.Windows.Forms.Label
        Me.cmImportTransactions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmAddAlias1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmEditAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmAssignInvBill = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmSetMatch = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmSplitTran = New System.Windows.Forms.ToolStripMenuItem
        Me.tlpSummary = New System.Windows.Forms.TableLayoutPanel
        Me.lblImportFilter = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TransNbrLbl = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Lbl_DN = New System.Windows.Forms.Label
        Me.Lbl_DA = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblenddate = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblstartdate = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Lbl_CA = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Lbl_CNbr = New System.Windows.Forms.Label
        Me.ImportNbrLbl = New System.Windows.Forms.Label
        Me.MatchedNbrLbl = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnAddtoQB = New System.Windows.Forms.Button
        Me.btnSelectTransactions = New System.Windows.Forms.Button
        Me.ugQBData = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.lblQBAcct = New System.Windows.Forms.Label
        Me.scTransactions = New System.Windows.Forms.SplitContainer
        Me.UltraPanel2 = New Infragistics.Win.Misc.UltraPanel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.tpnlQuickBooksAcct = New System.Windows.Forms.TableLayoutPanel
        Me.ucbCCAccts = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucQBFilter = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblTranFilter = New System.Windows.Forms.Label
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.tbpnlImport = New System.Windows.Forms.TableLayoutPanel
        Me.lblImportHeader = New System.Windows.Forms.Label
        Me.ugImportTransactions = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.btnFilterImport = New System.Windows.Forms.Button
        Me.ucbClass = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbPayee = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbCustomersJobs = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.ucbAccounts = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.tsLabel = New System.Windows.Forms.ToolStripLabel
        Me.tsbPref = New System.Windows.Forms.ToolStripButton
        Me.tsbRegInfo = New System.Windows.Forms.ToolStripButton
        Me.tsbAliasPref = New System.Windows.Forms.ToolStripButton
        Me.tsbAudit = New System.Windows.Forms.ToolStripButton
        Me.uttAccountImport = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tsbFile = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiNewFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiExit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsddbtnTransactions = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiAddAlias = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiAssignInvoice = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSplit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSetMatch = New System.Windows.Forms.ToolStripMenuItem
        Me.tsddbtnTools = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiAddVendorCust = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiManageAlaises = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiReloadQB = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSetPreferences = New System.Windows.Forms.ToolStripMenuItem
        Me.tsddbtnHelp = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiHelpHome = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiRegInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiAuditLog = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPurchase = New System.Windows.Forms.ToolStripButton
        Me.cmImportTransactions.SuspendLayout()
        Me.tlpSummary.SuspendLayout()
        CType(Me.ugQBData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scTransactions.Panel1.SuspendLayout()
        Me.scTransactions.Panel2.SuspendLayout()
        Me.scTransactions.SuspendLayout()
        Me.UltraPanel2.ClientArea.SuspendLayout()
        Me.UltraPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tpnlQuickBooksAcct.SuspendLayout()
        CType(Me.ucbCCAccts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucQBFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tbpnlImport.SuspendLayout()
        CType(Me.ugImportTransactions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.ucbClass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbPayee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbCustomersJobs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFileName.Location = New System.Drawing.Point(228, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(772, 23)
        Me.lblFileName.TabIndex = 17
        Me.lblFileName.Text = "QIFFileNameLbl"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmImportTransactions
        '
        Me.cmImportTransactions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddAlias, Me.tsmAssignInvBill, Me.tsmSetMatch, Me.tsmSplitTran})
        Me.cmImportTransactions.Name = "ContextMenuStrip1"
        Me.cmImportTransactions.ShowImageMargin = False
        Me.cmImportTransactions.Size = New System.Drawing.Size(138, 92)
        Me.cmImportTransactions.Text = "Add Vendor"
        '
        'tsmAddAlias
        '
        Me.tsmAddAlias.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddAlias1, Me.tsmEditAlias})
        Me.tsmAddAlias.Name = "tsmAddAlias"
        Me.tsmAddAlias.Size = New System.Drawing.Size(137, 22)
        Me.tsmAddAlias.Text = "Alias"
        '
        'tsmAddAlias1
        '
        Me.tsmAddAlias1.Name = "tsmAddAlias1"
        Me.tsmAddAlias1.Size = New System.Drawing.Size(96, 22)
        Me.tsmAddAlias1.Text = "Add"
        '
        'tsmEditAlias
        '
        Me.tsmEditAlias.Name = "tsmEditAlias"
        Me.tsmEditAlias.Size = New System.Drawing.Size(96, 22)
        Me.tsmEditAlias.Text = "Edit"
        '
        'tsmAssignInvBill
        '
        Me.tsmAssignInvBill.Name = "tsmAssignInvBill"
        Me.tsmAssignInvBill.Size = New System.Drawing.Size(137, 22)
        Me.tsmAssignInvBill.Text = "Assign Invoice"
        '
        'tsmSetMatch
        '
        Me.tsmSetMatch.Name = "tsmSetMatch"
        Me.tsmSetMatch.Size = New System.Drawing.Size(137, 22)
        Me.tsmSetMatch.Text = "Set Matched"
        Me.tsmSetMatch.ToolTipText = "Set Transaction matched to selected Quickbooks Transaction"
        '
        'tsmSplitTran
        '
        Me.tsmSplitTran.Name = "tsmSplitTran"
        Me.tsmSplitTran.Size = New System.Drawing.Size(137, 22)
        Me.tsmSplitTran.Text = "Split Transaction"
        '
        'tlpSummary
        '
        Me.tlpSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpSummary.BackColor = System.Drawing.Color.Transparent
        Me.tlpSummary.ColumnCount = 10
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 147.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 131.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 121.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.tlpSummary.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 245.0!))
        Me.tlpSummary.Controls.Add(Me.lblImportFilter, 3, 1)
        Me.tlpSummary.Controls.Add(Me.Label5, 0, 0)
        Me.tlpSummary.Controls.Add(Me.TransNbrLbl, 1, 0)
        Me.tlpSummary.Controls.Add(Me.Label10, 2, 0)
        Me.tlpSummary.Controls.Add(Me.Label9, 6, 1)
        Me.tlpSummary.Controls.Add(Me.Label11, 4, 1)
        Me.tlpSummary.Controls.Add(Me.Lbl_DN, 5, 1)
        Me.tlpSummary.Controls.Add(Me.Lbl_DA, 7, 1)
        Me.tlpSummary.Controls.Add(Me.Label4, 8, 1)
        Me.tlpSummary.Controls.Add(Me.lblenddate, 9, 1)
        Me.tlpSummary.Controls.Add(Me.Label2, 8, 0)
        Me.tlpSummary.Controls.Add(Me.lblstartdate, 9, 0)
        Me.tlpSummary.Controls.Add(Me.Label8, 6, 0)
        Me.tlpSummary.Controls.Add(Me.Lbl_CA, 7, 0)
        Me.tlpSummary.Controls.Add(Me.Label12, 0, 1)
        Me.tlpSummary.Controls.Add(Me.Lbl_CNbr, 5, 0)
        Me.tlpSummary.Controls.Add(Me.ImportNbrLbl, 1, 1)
        Me.tlpSummary.Controls.Add(Me.MatchedNbrLbl, 3, 0)
        Me.tlpSummary.Controls.Add(Me.Label6, 4, 0)
        Me.tlpSummary.Controls.Add(Me.Label3, 2, 1)
        Me.tlpSummary.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpSummary.Location = New System.Drawing.Point(3, 26)
        Me.tlpSummary.Name = "tlpSummary"
        Me.tlpSummary.RowCount = 2
        Me.tlpSummary.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpSummary.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpSummary.Size = New System.Drawing.Size(997, 47)
        Me.tlpSummary.TabIndex = 35
        '
        'lblImportFilter
        '
        Me.lblImportFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportFilter.Location = New System.Drawing.Point(346, 22)
        Me.lblImportFilter.Name = "lblImportFilter"
        Me.lblImportFilter.Size = New System.Drawing.Size(37, 20)
        Me.lblImportFilter.TabIndex = 35
        Me.lblImportFilter.Text = "No"
        Me.lblImportFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 20)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Transactions:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TransNbrLbl
        '
        Me.TransNbrLbl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TransNbrLbl.Location = New System.Drawing.Point(150, 0)
        Me.TransNbrLbl.Name = "TransNbrLbl"
        Me.TransNbrLbl.Size = New System.Drawing.Size(46, 20)
        Me.TransNbrLbl.TabIndex = 21
        Me.TransNbrLbl.Text = "1,000"
        Me.TransNbrLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DimGray
        Me.Label10.Location = New System.Drawing.Point(202, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(138, 20)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Matched Transactions:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(562, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 20)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Amount of Debits:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.DimGray
        Me.Label11.Location = New System.Drawing.Point(389, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(119, 20)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Debit Transactions:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_DN
        '
        Me.Lbl_DN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_DN.Location = New System.Drawing.Point(520, 22)
        Me.Lbl_DN.Name = "Lbl_DN"
        Me.Lbl_DN.Size = New System.Drawing.Size(36, 20)
        Me.Lbl_DN.TabIndex = 32
        Me.Lbl_DN.Text = "1,000"
        Me.Lbl_DN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_DA
        '
        Me.Lbl_DA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_DA.Location = New System.Drawing.Point(683, 22)
        Me.Lbl_DA.Name = "Lbl_DA"
        Me.Lbl_DA.Size = New System.Drawing.Size(103, 20)
        Me.Lbl_DA.TabIndex = 33
        Me.Lbl_DA.Text = "Label16"
        Me.Lbl_DA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(803, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "End Date:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblenddate
        '
        Me.lblenddate.BackColor = System.Drawing.Color.Transparent
        Me.lblenddate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblenddate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblenddate.Location = New System.Drawing.Point(878, 22)
        Me.lblenddate.Name = "lblenddate"
        Me.lblenddate.Size = New System.Drawing.Size(69, 20)
        Me.lblenddate.TabIndex = 11
        Me.lblenddate.Text = "EndDate"
        Me.lblenddate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(803, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 20)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Start Date:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblstartdate
        '
        Me.lblstartdate.BackColor = System.Drawing.Color.Transparent
        Me.lblstartdate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblstartdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblstartdate.Location = New System.Drawing.Point(878, 0)
        Me.lblstartdate.Name = "lblstartdate"
        Me.lblstartdate.Size = New System.Drawing.Size(69, 20)
        Me.lblstartdate.TabIndex = 9
        Me.lblstartdate.Text = "10/29/1999"
        Me.lblstartdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DimGray
        Me.Label8.Location = New System.Drawing.Point(562, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 20)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Amount of Credits:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_CA
        '
        Me.Lbl_CA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_CA.Location = New System.Drawing.Point(683, 0)
        Me.Lbl_CA.Name = "Lbl_CA"
        Me.Lbl_CA.Size = New System.Drawing.Size(103, 20)
        Me.Lbl_CA.TabIndex = 31
        Me.Lbl_CA.Text = "$99,100,000.00"
        Me.Lbl_CA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.DimGray
        Me.Label12.Location = New System.Drawing.Point(3, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(141, 20)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Imported Transactions:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_CNbr
        '
        Me.Lbl_CNbr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_CNbr.Location = New System.Drawing.Point(520, 0)
        Me.Lbl_CNbr.Name = "Lbl_CNbr"
        Me.Lbl_CNbr.Size = New System.Drawing.Size(36, 20)
        Me.Lbl_CNbr.TabIndex = 30
        Me.Lbl_CNbr.Text = "1,000"
        Me.Lbl_CNbr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImportNbrLbl
        '
        Me.ImportNbrLbl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportNbrLbl.Location = New System.Drawing.Point(150, 22)
        Me.ImportNbrLbl.Name = "ImportNbrLbl"
        Me.ImportNbrLbl.Size = New System.Drawing.Size(46, 20)
        Me.ImportNbrLbl.TabIndex = 25
        Me.ImportNbrLbl.Text = "INbr"
        Me.ImportNbrLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MatchedNbrLbl
        '
        Me.MatchedNbrLbl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MatchedNbrLbl.Location = New System.Drawing.Point(346, 0)
        Me.MatchedNbrLbl.Name = "MatchedNbrLbl"
        Me.MatchedNbrLbl.Size = New System.Drawing.Size(37, 20)
        Me.MatchedNbrLbl.TabIndex = 23
        Me.MatchedNbrLbl.Text = "1,000"
        Me.MatchedNbrLbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DimGray
        Me.Label6.Location = New System.Drawing.Point(389, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 20)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Credit Transactions:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(202, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 20)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Transactions Filtered:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'btnAddtoQB
        '
        Me.btnAddtoQB.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAddtoQB.AutoSize = True
        Me.btnAddtoQB.BackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(65, Byte), Integer))
        Me.btnAddtoQB.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddtoQB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddtoQB.Location = New System.Drawing.Point(815, 5)
        Me.btnAddtoQB.MinimumSize = New System.Drawing.Size(160, 23)
        Me.btnAddtoQB.Name = "btnAddtoQB"
        Me.btnAddtoQB.Size = New System.Drawing.Size(160, 23)
        Me.btnAddtoQB.TabIndex = 43
        Me.btnAddtoQB.Text = "Import into QuickBooks"
        UltraToolTipInfo1.ToolTipTextFormatted = "Import checked transactions into QuickBooks"
        Me.uttAccountImport.SetUltraToolTip(Me.btnAddtoQB, UltraToolTipInfo1)
        Me.btnAddtoQB.UseVisualStyleBackColor = False
        '
        'btnSelectTransactions
        '
        Me.btnSelectTransactions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelectTransactions.AutoSize = True
        Me.btnSelectTransactions.BackColor = System.Drawing.SystemColors.Control
        Me.btnSelectTransactions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectTransactions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectTransactions.Location = New System.Drawing.Point(6, 5)
        Me.btnSelectTransactions.MinimumSize = New System.Drawing.Size(107, 23)
        Me.btnSelectTransactions.Name = "btnSelectTransactions"
        Me.btnSelectTransactions.Size = New System.Drawing.Size(107, 23)
        Me.btnSelectTransactions.TabIndex = 45
        Me.btnSelectTransactions.Text = "Deselect All"
        UltraToolTipInfo2.ToolTipTextFormatted = "Deslect all transactions for import"
        Me.uttAccountImport.SetUltraToolTip(Me.btnSelectTransactions, UltraToolTipInfo2)
        Me.btnSelectTransactions.UseVisualStyleBackColor = False
        '
        'ugQBData
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugQBData.DisplayLayout.Appearance = Appearance1
        UltraGridColumn1.Header.Caption = "Import?"
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn1.Hidden = True
        UltraGridColumn1.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
        UltraGridColumn1.Width = 75
        UltraGridColumn2.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.Hidden = True
        UltraGridColumn2.Width = 80
        UltraGridColumn3.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn3.Header.Caption = "Date"
        UltraGridColumn3.Header.VisiblePosition = 2
        UltraGridColumn3.Width = 80
        UltraGridColumn4.AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
        UltraGridColumn4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        UltraGridColumn4.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        Appearance2.TextHAlignAsString = "Right"
        UltraGridColumn4.CellAppearance = Appearance2
        UltraGridColumn4.Header.VisiblePosition = 3
        UltraGridColumn4.Width = 80
        UltraGridColumn5.Header.Caption = "Ref"
        UltraGridColumn5.Header.VisiblePosition = 5
        UltraGridColumn5.Width = 82
        UltraGridColumn6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        UltraGridColumn6.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn6.Header.VisiblePosition = 6
        UltraGridColumn6.Width = 150
        UltraGridColumn7.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        UltraGridColumn7.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn7.Header.VisiblePosition = 7
        UltraGridColumn7.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        UltraGridColumn7.Width = 150
        UltraGridColumn8.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn8.Header.Caption = "Class"
        UltraGridColumn8.Header.VisiblePosition = 8
        UltraGridColumn9.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn9.Header.VisiblePosition = 9
        UltraGridColumn9.Width = 75
        UltraGridColumn10.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn10.Header.Caption = "Description"
        UltraGridColumn10.Header.VisiblePosition = 11
        UltraGridColumn11.Header.VisiblePosition = 12
        UltraGridColumn11.Hidden = True
        UltraGridColumn12.Header.VisiblePosition = 4
        UltraGridColumn12.Width = 84
        UltraGridColumn13.Header.VisiblePosition = 13
        UltraGridColumn13.Hidden = True
        UltraGridColumn14.Header.VisiblePosition = 14
        UltraGridColumn14.Hidden = True
        UltraGridColumn15.Header.VisiblePosition = 15
        UltraGridColumn15.Hidden = True
        UltraGridColumn16.Header.VisiblePosition = 16
        UltraGridColumn16.Hidden = True
        UltraGridColumn17.Header.VisiblePosition = 17
        UltraGridColumn17.Hidden = True
        UltraGridColumn18.Header.VisiblePosition = 18
        UltraGridColumn18.Hidden = True
        UltraGridColumn19.Header.VisiblePosition = 19
        UltraGridColumn19.Hidden = True
        UltraGridColumn20.Header.VisiblePosition = 20
        UltraGridColumn20.Hidden = True
        UltraGridColumn21.Header.VisiblePosition = 10
        UltraGridColumn22.Header.VisiblePosition = 21
        UltraGridColumn22.Hidden = True
        UltraGridColumn23.Header.VisiblePosition = 22
        UltraGridColumn23.Hidden = True
        UltraGridColumn24.Header.VisiblePosition = 23
        UltraGridColumn24.Hidden = True
        UltraGridColumn25.Header.VisiblePosition = 24
        UltraGridColumn25.Hidden = True
        UltraGridColumn26.Header.VisiblePosition = 25
        UltraGridColumn26.Hidden = True
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2, UltraGridColumn3, UltraGridColumn4, UltraGridColumn5, UltraGridColumn6, UltraGridColumn7, UltraGridColumn8, UltraGridColumn9, UltraGridColumn10, UltraGridColumn11, UltraGridColumn12, UltraGridColumn13, UltraGridColumn14, UltraGridColumn15, UltraGridColumn16, UltraGridColumn17, UltraGridColumn18, UltraGridColumn19, UltraGridColumn20, UltraGridColumn21, UltraGridColumn22, UltraGridColumn23, UltraGridColumn24, UltraGridColumn25, UltraGridColumn26})
        Appearance3.FontData.BoldAsString = "False"
        Appearance3.TextHAlignAsString = "Center"
        UltraGridBand1.Header.Appearance = Appearance3
        UltraGridBand1.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        UltraGridBand1.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.FontData.BoldAsString = "False"
        Appearance4.TextHAlignAsString = "Center"
        UltraGridBand1.Override.HeaderAppearance = Appearance4
        Me.ugQBData.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ugQBData.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugQBData.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBData.DisplayLayout.GroupByBox.Appearance = Appearance5
        Appearance6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBData.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance6
        Me.ugQBData.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugQBData.DisplayLayout.GroupByBox.Hidden = True
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance7.BackColor2 = System.Drawing.SystemColors.Control
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugQBData.DisplayLayout.GroupByBox.PromptAppearance = Appearance7
        Me.ugQBData.DisplayLayout.MaxColScrollRegions = 1
        Me.ugQBData.DisplayLayout.MaxRowScrollRegions = 1
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugQBData.DisplayLayout.Override.ActiveCellAppearance = Appearance8
        Appearance9.BackColor = System.Drawing.SystemColors.Highlight
        Appearance9.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugQBData.DisplayLayout.Override.ActiveRowAppearance = Appearance9
        Me.ugQBData.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
        Me.ugQBData.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinBand
        Me.ugQBData.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugQBData.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugQBData.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Me.ugQBData.DisplayLayout.Override.CardAreaAppearance = Appearance10
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugQBData.DisplayLayout.Override.CellAppearance = Appearance11
        Me.ugQBData.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugQBData.DisplayLayout.Override.CellPadding = 0
        Appearance12.BackColor = System.Drawing.SystemColors.Control
        Appearance12.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance12.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance12.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance12.BorderColor = System.Drawing.SystemColors.Window
        Me.ugQBData.DisplayLayout.Override.GroupByRowAppearance = Appearance12
        Appearance13.TextHAlignAsString = "Left"
        Me.ugQBData.DisplayLayout.Override.HeaderAppearance = Appearance13
        Me.ugQBData.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugQBData.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.ugQBData.DisplayLayout.Override.RowAlternateAppearance = Appearance14
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.Color.Silver
        Me.ugQBData.DisplayLayout.Override.RowAppearance = Appearance15
        Me.ugQBData.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugQBData.DisplayLayout.Override.TemplateAddRowAppearance = Appearance16
        Me.ugQBData.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugQBData.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugQBData.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugQBData.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugQBData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugQBData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ugQBData.Location = New System.Drawing.Point(0, 26)
        Me.ugQBData.Name = "ugQBData"
        Me.ugQBData.Size = New System.Drawing.Size(1003, 124)
        Me.ugQBData.TabIndex = 39
        Me.ugQBData.Text = "UltraGrid1"
        '
        'lblQBAcct
        '
        Me.lblQBAcct.BackColor = System.Drawing.Color.Transparent
        Me.lblQBAcct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblQBAcct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQBAcct.ForeColor = System.Drawing.Color.Black
        Me.lblQBAcct.Location = New System.Drawing.Point(3, 0)
        Me.lblQBAcct.Name = "lblQBAcct"
        Me.lblQBAcct.Size = New System.Drawing.Size(283, 26)
        Me.lblQBAcct.TabIndex = 3
        Me.lblQBAcct.Text = "Transactions in QuickBooks Account: "
        Me.lblQBAcct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'scTransactions
        '
        Me.scTransactions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.scTransactions.BackColor = System.Drawing.SystemColors.ControlLight
        Me.scTransactions.Location = New System.Drawing.Point(0, 38)
        Me.scTransactions.Name = "scTransactions"
        Me.scTransactions.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scTransactions.Panel1
        '
        Me.scTransactions.Panel1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.scTransactions.Panel1.Controls.Add(Me.UltraPanel2)
        Me.scTransactions.Panel1.Padding = New System.Windows.Forms.Padding(10)
        '
        'scTransactions.Panel2
        '
        Me.scTransactions.Panel2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.scTransactions.Panel2.Controls.Add(Me.UltraPanel1)
        Me.scTransactions.Panel2.Controls.Add(Me.ucbClass)
        Me.scTransactions.Panel2.Controls.Add(Me.ucbPayee)
        Me.scTransactions.Panel2.Controls.Add(Me.ucbCustomersJobs)
        Me.scTransactions.Panel2.Padding = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.scTransactions.Size = New System.Drawing.Size(1027, 592)
        Me.scTransactions.SplitterDistance = 174
        Me.scTransactions.SplitterWidth = 1
        Me.scTransactions.TabIndex = 38
        '
        'UltraPanel2
        '
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlLight
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.UltraPanel2.Appearance = Appearance17
        Me.UltraPanel2.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        '
        'UltraPanel2.ClientArea
        '
        Me.UltraPanel2.ClientArea.Controls.Add(Me.ugQBData)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.Panel2)
        Me.UltraPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel2.Location = New System.Drawing.Point(10, 10)
        Me.UltraPanel2.Name = "UltraPanel2"
        Me.UltraPanel2.Size = New System.Drawing.Size(1007, 154)
        Me.UltraPanel2.TabIndex = 37
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.tpnlQuickBooksAcct)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1003, 26)
        Me.Panel2.TabIndex = 0
        '
        'tpnlQuickBooksAcct
        '
        Me.tpnlQuickBooksAcct.BackColor = System.Drawing.Color.Transparent
        Me.tpnlQuickBooksAcct.ColumnCount = 4
        Me.tpnlQuickBooksAcct.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 289.0!))
        Me.tpnlQuickBooksAcct.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpnlQuickBooksAcct.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 169.0!))
        Me.tpnlQuickBooksAcct.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 171.0!))
        Me.tpnlQuickBooksAcct.Controls.Add(Me.ucbCCAccts, 0, 0)
        Me.tpnlQuickBooksAcct.Controls.Add(Me.lblQBAcct, 0, 0)
        Me.tpnlQuickBooksAcct.Controls.Add(Me.ucQBFilter, 3, 0)
        Me.tpnlQuickBooksAcct.Controls.Add(Me.lblTranFilter, 2, 0)
        Me.tpnlQuickBooksAcct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpnlQuickBooksAcct.Location = New System.Drawing.Point(0, 0)
        Me.tpnlQuickBooksAcct.Name = "tpnlQuickBooksAcct"
        Me.tpnlQuickBooksAcct.RowCount = 1
        Me.tpnlQuickBooksAcct.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpnlQuickBooksAcct.Size = New System.Drawing.Size(1003, 26)
        Me.tpnlQuickBooksAcct.TabIndex = 5
        '
        'ucbCCAccts
        '
        Me.ucbCCAccts.Anchor = System.Windows.Forms.AnchorStyles.Left
        Appearance18.BackColor = System.Drawing.SystemColors.Window
        Me.ucbCCAccts.Appearance = Appearance18
        Me.ucbCCAccts.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ucbCCAccts.CausesValidation = False
        Me.ucbCCAccts.CheckedListSettings.CheckStateMember = ""
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbCCAccts.DisplayLayout.Appearance = Appearance19
        UltraGridBand2.ColHeadersVisible = False
        UltraGridColumn27.Header.VisiblePosition = 0
        UltraGridColumn27.Hidden = True
        UltraGridColumn28.Header.Enabled = False
        UltraGridColumn28.Header.VisiblePosition = 2
        UltraGridColumn28.Width = 150
        UltraGridColumn29.Header.VisiblePosition = 3
        UltraGridColumn29.Hidden = True
        UltraGridColumn30.Header.VisiblePosition = 4
        UltraGridColumn30.Hidden = True
        UltraGridColumn31.Header.VisiblePosition = 5
        UltraGridColumn31.Hidden = True
        UltraGridColumn32.Header.VisiblePosition = 6
        UltraGridColumn32.Hidden = True
        UltraGridColumn33.Header.VisiblePosition = 7
        UltraGridColumn33.Hidden = True
        UltraGridColumn34.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        UltraGridColumn34.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows
        UltraGridColumn34.Header.Enabled = False
        UltraGridColumn34.Header.VisiblePosition = 1
        UltraGridColumn34.Hidden = True
        UltraGridColumn34.MinWidth = 2
        UltraGridColumn34.Width = 60
        UltraGridBand2.Columns.AddRange(New Object() {UltraGridColumn27, UltraGridColumn28, UltraGridColumn29, UltraGridColumn30, UltraGridColumn31, UltraGridColumn32, UltraGridColumn33, UltraGridColumn34})
        UltraGridBand2.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        UltraGridBand2.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Me.ucbCCAccts.DisplayLayout.BandsSerializer.Add(UltraGridBand2)
        Me.ucbCCAccts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbCCAccts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance20.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance20.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbCCAccts.DisplayLayout.GroupByBox.Appearance = Appearance20
        Appearance21.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbCCAccts.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance21
        Me.ucbCCAccts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance22.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance22.BackColor2 = System.Drawing.SystemColors.Control
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance22.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbCCAccts.DisplayLayout.GroupByBox.PromptAppearance = Appearance22
        Me.ucbCCAccts.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbCCAccts.DisplayLayout.MaxRowScrollRegions = 1
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbCCAccts.DisplayLayout.Override.ActiveCellAppearance = Appearance23
        Appearance24.BackColor = System.Drawing.SystemColors.Highlight
        Appearance24.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbCCAccts.DisplayLayout.Override.ActiveRowAppearance = Appearance24
        Me.ucbCCAccts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.ucbCCAccts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Me.ucbCCAccts.DisplayLayout.Override.CardAreaAppearance = Appearance25
        Appearance26.BorderColor = System.Drawing.Color.Silver
        Appearance26.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbCCAccts.DisplayLayout.Override.CellAppearance = Appearance26
        Me.ucbCCAccts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbCCAccts.DisplayLayout.Override.CellPadding = 0
        Appearance27.BackColor = System.Drawing.SystemColors.Control
        Appearance27.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance27.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance27.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbCCAccts.DisplayLayout.Override.GroupByRowAppearance = Appearance27
        Appearance28.TextHAlignAsString = "Left"
        Me.ucbCCAccts.DisplayLayout.Override.HeaderAppearance = Appearance28
        Me.ucbCCAccts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbCCAccts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.ucbCCAccts.DisplayLayout.Override.InvalidValueBehavior = Infragistics.Win.UltraWinGrid.InvalidValueBehavior.RetainValueAndFocus
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.BorderColor = System.Drawing.Color.Silver
        Me.ucbCCAccts.DisplayLayout.Override.RowAppearance = Appearance29
        Me.ucbCCAccts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance30.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbCCAccts.DisplayLayout.Override.TemplateAddRowAppearance = Appearance30
        Me.ucbCCAccts.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.None
        Me.ucbCCAccts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbCCAccts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbCCAccts.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ucbCCAccts.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbCCAccts.DropDownSearchMethod = Infragistics.Win.UltraWinGrid.DropDownSearchMethod.Binary
        Me.ucbCCAccts.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucbCCAccts.LimitToList = True
        Me.ucbCCAccts.Location = New System.Drawing.Point(292, 3)
        Me.ucbCCAccts.Name = "ucbCCAccts"
        Me.ucbCCAccts.Size = New System.Drawing.Size(226, 22)
        Me.ucbCCAccts.TabIndex = 8
        UltraToolTipInfo3.ToolTipTextFormatted = "QuickBooks account for import"
        Me.uttAccountImport.SetUltraToolTip(Me.ucbCCAccts, UltraToolTipInfo3)
        '
        'ucQBFilter
        '
        Me.ucQBFilter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.ucQBFilter.Appearance = Appearance31
        Me.ucQBFilter.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ucQBFilter.CausesValidation = False
        Me.ucQBFilter.CheckedListSettings.CheckStateMember = ""
        Appearance32.BackColor = System.Drawing.SystemColors.Window
        Appearance32.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucQBFilter.DisplayLayout.Appearance = Appearance32
        UltraGridBand3.ColHeadersVisible = False
        UltraGridColumn35.Header.VisiblePosition = 0
        UltraGridColumn35.Width = 150
        UltraGridBand3.Columns.AddRange(New Object() {UltraGridColumn35})
        UltraGridBand3.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        UltraGridBand3.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Me.ucQBFilter.DisplayLayout.BandsSerializer.Add(UltraGridBand3)
        Me.ucQBFilter.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucQBFilter.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance33.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.ucQBFilter.DisplayLayout.GroupByBox.Appearance = Appearance33
        Appearance34.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucQBFilter.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance34
        Me.ucQBFilter.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance35.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance35.BackColor2 = System.Drawing.SystemColors.Control
        Appearance35.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucQBFilter.DisplayLayout.GroupByBox.PromptAppearance = Appearance35
        Me.ucQBFilter.DisplayLayout.MaxColScrollRegions = 1
        Me.ucQBFilter.DisplayLayout.MaxRowScrollRegions = 1
        Appearance36.BackColor = System.Drawing.SystemColors.Window
        Appearance36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucQBFilter.DisplayLayout.Override.ActiveCellAppearance = Appearance36
        Appearance37.BackColor = System.Drawing.SystemColors.Highlight
        Appearance37.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucQBFilter.DisplayLayout.Override.ActiveRowAppearance = Appearance37
        Me.ucQBFilter.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.ucQBFilter.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance38.BackColor = System.Drawing.SystemColors.Window
        Me.ucQBFilter.DisplayLayout.Override.CardAreaAppearance = Appearance38
        Appearance39.BorderColor = System.Drawing.Color.Silver
        Appearance39.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucQBFilter.DisplayLayout.Override.CellAppearance = Appearance39
        Me.ucQBFilter.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucQBFilter.DisplayLayout.Override.CellPadding = 0
        Appearance40.BackColor = System.Drawing.SystemColors.Control
        Appearance40.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance40.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance40.BorderColor = System.Drawing.SystemColors.Window
        Me.ucQBFilter.DisplayLayout.Override.GroupByRowAppearance = Appearance40
        Appearance41.TextHAlignAsString = "Left"
        Me.ucQBFilter.DisplayLayout.Override.HeaderAppearance = Appearance41
        Me.ucQBFilter.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucQBFilter.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.ucQBFilter.DisplayLayout.Override.InvalidValueBehavior = Infragistics.Win.UltraWinGrid.InvalidValueBehavior.RetainValueAndFocus
        Appearance42.BackColor = System.Drawing.SystemColors.Window
        Appearance42.BorderColor = System.Drawing.Color.Silver
        Me.ucQBFilter.DisplayLayout.Override.RowAppearance = Appearance42
        Me.ucQBFilter.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance43.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucQBFilter.DisplayLayout.Override.TemplateAddRowAppearance = Appearance43
        Me.ucQBFilter.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.None
        Me.ucQBFilter.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucQBFilter.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucQBFilter.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ucQBFilter.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucQBFilter.DropDownSearchMethod = Infragistics.Win.UltraWinGrid.DropDownSearchMethod.Binary
        Me.ucQBFilter.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.ucQBFilter.LimitToList = True
        Me.ucQBFilter.Location = New System.Drawing.Point(835, 3)
        Me.ucQBFilter.Name = "ucQBFilter"
        Me.ucQBFilter.Size = New System.Drawing.Size(165, 22)
        Me.ucQBFilter.TabIndex = 9
        UltraToolTipInfo4.ToolTipTextFormatted = resources.GetString("UltraToolTipInfo2.ToolTipTextFormatted")
        Me.uttAccountImport.SetUltraToolTip(Me.ucQBFilter, UltraToolTipInfo4)
        '
        'lblTranFilter
        '
        Me.lblTranFilter.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblTranFilter.AutoSize = True
        Me.lblTranFilter.ForeColor = System.Drawing.Color.DimGray
        Me.lblTranFilter.Location = New System.Drawing.Point(677, 6)
        Me.lblTranFilter.Name = "lblTranFilter"
        Me.lblTranFilter.Size = New System.Drawing.Size(152, 13)
        Me.lblTranFilter.TabIndex = 5
        Me.lblTranFilter.Text = "QuickBooks Transaction Filter:"
        Me.lblTranFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UltraPanel1
        '
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance44.BackColor2 = System.Drawing.SystemColors.ControlLight
        Appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.UltraPanel1.Appearance = Appearance44
        Me.UltraPanel1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.TableLayoutPanel3)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraPanel1.Location = New System.Drawing.Point(10, 10)
        Me.UltraPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(1007, 407)
        Me.UltraPanel1.TabIndex = 36
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.tbpnlImport, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ugImportTransactions, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.tlpSummary, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 3)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1003, 403)
        Me.TableLayoutPanel3.TabIndex = 39
        '
        'tbpnlImport
        '
        Me.tbpnlImport.BackColor = System.Drawing.Color.Transparent
        Me.tbpnlImport.ColumnCount = 2
        Me.tbpnlImport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 225.0!))
        Me.tbpnlImport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbpnlImport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbpnlImport.Controls.Add(Me.lblImportHeader, 0, 0)
        Me.tbpnlImport.Controls.Add(Me.lblFileName, 1, 0)
        Me.tbpnlImport.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbpnlImport.Location = New System.Drawing.Point(0, 0)
        Me.tbpnlImport.Margin = New System.Windows.Forms.Padding(0)
        Me.tbpnlImport.Name = "tbpnlImport"
        Me.tbpnlImport.RowCount = 1
        Me.tbpnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbpnlImport.Size = New System.Drawing.Size(1003, 23)
        Me.tbpnlImport.TabIndex = 0
        '
        'lblImportHeader
        '
        Me.lblImportHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblImportHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportHeader.Location = New System.Drawing.Point(3, 0)
        Me.lblImportHeader.Name = "lblImportHeader"
        Me.lblImportHeader.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblImportHeader.Size = New System.Drawing.Size(219, 23)
        Me.lblImportHeader.TabIndex = 17
        Me.lblImportHeader.Text = "Transactions in Import File: "
        Me.lblImportHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ugImportTransactions
        '
        Me.ugImportTransactions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ugImportTransactions.ContextMenuStrip = Me.cmImportTransactions
        Appearance45.BackColor = System.Drawing.SystemColors.Window
        Appearance45.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ugImportTransactions.DisplayLayout.Appearance = Appearance45
        UltraGridColumn36.Header.Caption = "Import?"
        UltraGridColumn36.Header.ToolTipText = "Checked transactions will be imported into QuickBooks"
        UltraGridColumn36.Header.VisiblePosition = 0
        UltraGridColumn36.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
        UltraGridColumn36.TabStop = False
        UltraGridColumn36.Width = 66
        UltraGridColumn37.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn37.Header.VisiblePosition = 1
        UltraGridColumn37.TabStop = False
        UltraGridColumn37.Width = 75
        UltraGridColumn38.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn38.Header.Caption = "Date"
        UltraGridColumn38.Header.VisiblePosition = 2
        UltraGridColumn38.TabStop = False
        UltraGridColumn38.Width = 80
        UltraGridColumn39.AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
        UltraGridColumn39.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        UltraGridColumn39.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn39.Header.VisiblePosition = 3
        UltraGridColumn39.TabStop = False
        UltraGridColumn39.Width = 80
        UltraGridColumn40.Header.Caption = "Ref"
        UltraGridColumn40.Header.VisiblePosition = 5
        UltraGridColumn40.TabStop = False
        UltraGridColumn40.Width = 75
        UltraGridColumn41.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        UltraGridColumn41.Header.VisiblePosition = 7
        UltraGridColumn41.Width = 150
        UltraGridColumn42.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        UltraGridColumn42.Header.VisiblePosition = 8
        UltraGridColumn42.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        UltraGridColumn42.Width = 150
        UltraGridColumn43.Header.Caption = "Class"
        UltraGridColumn43.Header.VisiblePosition = 9
        UltraGridColumn43.Width = 90
        UltraGridColumn44.Header.Caption = "Bill?"
        UltraGridColumn44.Header.VisiblePosition = 10
        UltraGridColumn44.Width = 44
        UltraGridColumn45.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn45.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        UltraGridColumn45.Header.Caption = "Description"
        UltraGridColumn45.Header.VisiblePosition = 12
        UltraGridColumn45.TabStop = False
        UltraGridColumn46.Header.VisiblePosition = 13
        UltraGridColumn46.Hidden = True
        UltraGridColumn47.Header.VisiblePosition = 4
        UltraGridColumn47.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        UltraGridColumn47.Width = 70
        UltraGridColumn48.Header.VisiblePosition = 14
        UltraGridColumn48.Hidden = True
        UltraGridColumn49.Header.VisiblePosition = 15
        UltraGridColumn49.Hidden = True
        UltraGridColumn50.Header.VisiblePosition = 16
        UltraGridColumn50.Hidden = True
        UltraGridColumn51.Header.VisiblePosition = 17
        UltraGridColumn51.Hidden = True
        UltraGridColumn52.Header.VisiblePosition = 18
        UltraGridColumn52.Hidden = True
        UltraGridColumn53.Header.VisiblePosition = 19
        UltraGridColumn53.Hidden = True
        UltraGridColumn54.Header.VisiblePosition = 20
        UltraGridColumn54.Hidden = True
        UltraGridColumn55.Header.VisiblePosition = 21
        UltraGridColumn55.Hidden = True
        UltraGridColumn56.Header.VisiblePosition = 11
        UltraGridColumn57.Header.VisiblePosition = 22
        UltraGridColumn57.Hidden = True
        UltraGridColumn58.Header.VisiblePosition = 23
        UltraGridColumn58.Hidden = True
        UltraGridColumn59.Header.VisiblePosition = 24
        UltraGridColumn59.Hidden = True
        UltraGridColumn60.Header.Caption = "Print?"
        UltraGridColumn60.Header.VisiblePosition = 6
        UltraGridColumn60.Hidden = True
        UltraGridColumn60.Width = 50
        UltraGridColumn61.Header.VisiblePosition = 25
        UltraGridColumn61.Hidden = True
        UltraGridBand4.Columns.AddRange(New Object() {UltraGridColumn36, UltraGridColumn37, UltraGridColumn38, UltraGridColumn39, UltraGridColumn40, UltraGridColumn41, UltraGridColumn42, UltraGridColumn43, UltraGridColumn44, UltraGridColumn45, UltraGridColumn46, UltraGridColumn47, UltraGridColumn48, UltraGridColumn49, UltraGridColumn50, UltraGridColumn51, UltraGridColumn52, UltraGridColumn53, UltraGridColumn54, UltraGridColumn55, UltraGridColumn56, UltraGridColumn57, UltraGridColumn58, UltraGridColumn59, UltraGridColumn60, UltraGridColumn61})
        UltraGridBand4.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid
        UltraGridBand4.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance46.FontData.BoldAsString = "False"
        Appearance46.TextHAlignAsString = "Center"
        UltraGridBand4.Override.HeaderAppearance = Appearance46
        Appearance47.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(239, Byte), Integer))
        UltraGridBand4.Override.RowAlternateAppearance = Appearance47
        Me.ugImportTransactions.DisplayLayout.BandsSerializer.Add(UltraGridBand4)
        Me.ugImportTransactions.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugImportTransactions.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance48.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance48.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance48.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance48.BorderColor = System.Drawing.SystemColors.Window
        Me.ugImportTransactions.DisplayLayout.GroupByBox.Appearance = Appearance48
        Appearance49.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugImportTransactions.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance49
        Me.ugImportTransactions.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ugImportTransactions.DisplayLayout.GroupByBox.Hidden = True
        Appearance50.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance50.BackColor2 = System.Drawing.SystemColors.Control
        Appearance50.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance50.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugImportTransactions.DisplayLayout.GroupByBox.PromptAppearance = Appearance50
        Me.ugImportTransactions.DisplayLayout.MaxColScrollRegions = 1
        Me.ugImportTransactions.DisplayLayout.MaxRowScrollRegions = 1
        Appearance51.BackColor = System.Drawing.SystemColors.Window
        Appearance51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ugImportTransactions.DisplayLayout.Override.ActiveCellAppearance = Appearance51
        Appearance52.BackColor = System.Drawing.SystemColors.Highlight
        Appearance52.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ugImportTransactions.DisplayLayout.Override.ActiveRowAppearance = Appearance52
        Me.ugImportTransactions.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
        Me.ugImportTransactions.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinBand
        Me.ugImportTransactions.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugImportTransactions.DisplayLayout.Override.AllowMultiCellOperations = CType(((Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.Copy Or Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.Paste) _
                    Or Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.Undo), Infragistics.Win.UltraWinGrid.AllowMultiCellOperation)
        Me.ugImportTransactions.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ugImportTransactions.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance53.BackColor = System.Drawing.SystemColors.Window
        Me.ugImportTransactions.DisplayLayout.Override.CardAreaAppearance = Appearance53
        Appearance54.BorderColor = System.Drawing.Color.Silver
        Appearance54.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugImportTransactions.DisplayLayout.Override.CellAppearance = Appearance54
        Me.ugImportTransactions.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugImportTransactions.DisplayLayout.Override.CellPadding = 0
        Appearance55.BackColor = System.Drawing.SystemColors.Control
        Appearance55.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance55.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance55.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance55.BorderColor = System.Drawing.SystemColors.Window
        Me.ugImportTransactions.DisplayLayout.Override.GroupByRowAppearance = Appearance55
        Appearance56.TextHAlignAsString = "Left"
        Me.ugImportTransactions.DisplayLayout.Override.HeaderAppearance = Appearance56
        Me.ugImportTransactions.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugImportTransactions.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance57.BackColor = System.Drawing.SystemColors.Window
        Appearance57.BorderColor = System.Drawing.Color.Silver
        Me.ugImportTransactions.DisplayLayout.Override.RowAppearance = Appearance57
        Me.ugImportTransactions.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugImportTransactions.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
        Appearance58.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ugImportTransactions.DisplayLayout.Override.TemplateAddRowAppearance = Appearance58
        Me.ugImportTransactions.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugImportTransactions.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugImportTransactions.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugImportTransactions.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugImportTransactions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ugImportTransactions.Location = New System.Drawing.Point(3, 80)
        Me.ugImportTransactions.Name = "ugImportTransactions"
        Me.ugImportTransactions.Size = New System.Drawing.Size(997, 280)
        Me.ugImportTransactions.TabIndex = 38
        Me.ugImportTransactions.Text = "UltraGrid1"
        UltraToolTipInfo5.Enabled = Infragistics.Win.DefaultableBoolean.[True]
        Me.uttAccountImport.SetUltraToolTip(Me.ugImportTransactions, UltraToolTipInfo5)
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel4.ColumnCount = 5
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 187.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 203.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.btnSelectTransactions, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnFilterImport, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnAddtoQB, 4, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 366)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(997, 34)
        Me.TableLayoutPanel4.TabIndex = 39
        '
        'btnFilterImport
        '
        Me.btnFilterImport.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnFilterImport.AutoSize = True
        Me.btnFilterImport.Location = New System.Drawing.Point(134, 5)
        Me.btnFilterImport.Name = "btnFilterImport"
        Me.btnFilterImport.Size = New System.Drawing.Size(107, 23)
        Me.btnFilterImport.TabIndex = 19
        Me.btnFilterImport.Text = "Filter Transactions"
        UltraToolTipInfo6.ToolTipTextFormatted = "Filter transactions in the import file"
        Me.uttAccountImport.SetUltraToolTip(Me.btnFilterImport, UltraToolTipInfo6)
        Me.btnFilterImport.UseVisualStyleBackColor = True
        '
        'ucbClass
        '
        Me.ucbClass.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.ucbClass.CheckedListSettings.CheckStateMember = ""
        Appearance59.BackColor = System.Drawing.SystemColors.Window
        Appearance59.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbClass.DisplayLayout.Appearance = Appearance59
        Me.ucbClass.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1Etched
        Me.ucbClass.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance60.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance60.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance60.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance60.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbClass.DisplayLayout.GroupByBox.Appearance = Appearance60
        Appearance61.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbClass.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance61
        Me.ucbClass.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance62.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance62.BackColor2 = System.Drawing.SystemColors.Control
        Appearance62.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance62.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbClass.DisplayLayout.GroupByBox.PromptAppearance = Appearance62
        Me.ucbClass.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbClass.DisplayLayout.MaxRowScrollRegions = 1
        Appearance63.BackColor = System.Drawing.SystemColors.Window
        Appearance63.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbClass.DisplayLayout.Override.ActiveCellAppearance = Appearance63
        Appearance64.BackColor = System.Drawing.SystemColors.Highlight
        Appearance64.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbClass.DisplayLayout.Override.ActiveRowAppearance = Appearance64
        Me.ucbClass.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbClass.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance65.BackColor = System.Drawing.SystemColors.Window
        Me.ucbClass.DisplayLayout.Override.CardAreaAppearance = Appearance65
        Appearance66.BorderColor = System.Drawing.Color.Silver
        Appearance66.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbClass.DisplayLayout.Override.CellAppearance = Appearance66
        Me.ucbClass.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbClass.DisplayLayout.Override.CellPadding = 0
        Appearance67.BackColor = System.Drawing.SystemColors.Control
        Appearance67.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance67.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance67.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance67.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbClass.DisplayLayout.Override.GroupByRowAppearance = Appearance67
        Appearance68.TextHAlignAsString = "Left"
        Me.ucbClass.DisplayLayout.Override.HeaderAppearance = Appearance68
        Me.ucbClass.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbClass.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance69.BackColor = System.Drawing.SystemColors.Window
        Appearance69.BorderColor = System.Drawing.Color.Silver
        Me.ucbClass.DisplayLayout.Override.RowAppearance = Appearance69
        Me.ucbClass.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance70.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbClass.DisplayLayout.Override.TemplateAddRowAppearance = Appearance70
        Me.ucbClass.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbClass.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbClass.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbClass.Location = New System.Drawing.Point(402, 190)
        Me.ucbClass.Name = "ucbClass"
        Me.ucbClass.Size = New System.Drawing.Size(184, 23)
        Me.ucbClass.TabIndex = 46
        Me.ucbClass.Text = "ucbClass"
        '
        'ucbPayee
        '
        Me.ucbPayee.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.ucbPayee.CheckedListSettings.CheckStateMember = ""
        Appearance71.BackColor = System.Drawing.SystemColors.Window
        Appearance71.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbPayee.DisplayLayout.Appearance = Appearance71
        Me.ucbPayee.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1Etched
        Me.ucbPayee.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance72.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance72.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance72.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance72.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbPayee.DisplayLayout.GroupByBox.Appearance = Appearance72
        Appearance73.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbPayee.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance73
        Me.ucbPayee.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance74.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance74.BackColor2 = System.Drawing.SystemColors.Control
        Appearance74.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance74.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbPayee.DisplayLayout.GroupByBox.PromptAppearance = Appearance74
        Me.ucbPayee.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbPayee.DisplayLayout.MaxRowScrollRegions = 1
        Appearance75.BackColor = System.Drawing.SystemColors.Window
        Appearance75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbPayee.DisplayLayout.Override.ActiveCellAppearance = Appearance75
        Appearance76.BackColor = System.Drawing.SystemColors.Highlight
        Appearance76.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbPayee.DisplayLayout.Override.ActiveRowAppearance = Appearance76
        Me.ucbPayee.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.ucbPayee.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance77.BackColor = System.Drawing.SystemColors.Window
        Me.ucbPayee.DisplayLayout.Override.CardAreaAppearance = Appearance77
        Appearance78.BorderColor = System.Drawing.Color.Silver
        Appearance78.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbPayee.DisplayLayout.Override.CellAppearance = Appearance78
        Me.ucbPayee.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbPayee.DisplayLayout.Override.CellPadding = 0
        Appearance79.BackColor = System.Drawing.SystemColors.Control
        Appearance79.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance79.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance79.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance79.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbPayee.DisplayLayout.Override.GroupByRowAppearance = Appearance79
        Appearance80.TextHAlignAsString = "Left"
        Me.ucbPayee.DisplayLayout.Override.HeaderAppearance = Appearance80
        Me.ucbPayee.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbPayee.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance81.BackColor = System.Drawing.SystemColors.Window
        Appearance81.BorderColor = System.Drawing.Color.Silver
        Me.ucbPayee.DisplayLayout.Override.RowAppearance = Appearance81
        Me.ucbPayee.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance82.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbPayee.DisplayLayout.Override.TemplateAddRowAppearance = Appearance82
        Me.ucbPayee.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbPayee.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbPayee.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbPayee.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbPayee.Location = New System.Drawing.Point(402, 170)
        Me.ucbPayee.Name = "ucbPayee"
        Me.ucbPayee.Size = New System.Drawing.Size(116, 23)
        Me.ucbPayee.TabIndex = 45
        Me.ucbPayee.Text = "ucbPayee"
        '
        'ucbCustomersJobs
        '
        Me.ucbCustomersJobs.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched
        Me.ucbCustomersJobs.CheckedListSettings.CheckStateMember = ""
        Appearance83.BackColor = System.Drawing.SystemColors.Window
        Appearance83.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbCustomersJobs.DisplayLayout.Appearance = Appearance83
        Me.ucbCustomersJobs.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1Etched
        Me.ucbCustomersJobs.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance84.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance84.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance84.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance84.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbCustomersJobs.DisplayLayout.GroupByBox.Appearance = Appearance84
        Appearance85.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbCustomersJobs.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance85
        Me.ucbCustomersJobs.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance86.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance86.BackColor2 = System.Drawing.SystemColors.Control
        Appearance86.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance86.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbCustomersJobs.DisplayLayout.GroupByBox.PromptAppearance = Appearance86
        Me.ucbCustomersJobs.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbCustomersJobs.DisplayLayout.MaxRowScrollRegions = 1
        Appearance87.BackColor = System.Drawing.SystemColors.Window
        Appearance87.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbCustomersJobs.DisplayLayout.Override.ActiveCellAppearance = Appearance87
        Appearance88.BackColor = System.Drawing.SystemColors.Highlight
        Appearance88.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbCustomersJobs.DisplayLayout.Override.ActiveRowAppearance = Appearance88
        Me.ucbCustomersJobs.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.ucbCustomersJobs.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance89.BackColor = System.Drawing.SystemColors.Window
        Me.ucbCustomersJobs.DisplayLayout.Override.CardAreaAppearance = Appearance89
        Appearance90.BorderColor = System.Drawing.Color.Silver
        Appearance90.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbCustomersJobs.DisplayLayout.Override.CellAppearance = Appearance90
        Me.ucbCustomersJobs.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbCustomersJobs.DisplayLayout.Override.CellPadding = 0
        Appearance91.BackColor = System.Drawing.SystemColors.Control
        Appearance91.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance91.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance91.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance91.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbCustomersJobs.DisplayLayout.Override.GroupByRowAppearance = Appearance91
        Appearance92.TextHAlignAsString = "Left"
        Me.ucbCustomersJobs.DisplayLayout.Override.HeaderAppearance = Appearance92
        Me.ucbCustomersJobs.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbCustomersJobs.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance93.BackColor = System.Drawing.SystemColors.Window
        Appearance93.BorderColor = System.Drawing.Color.Silver
        Me.ucbCustomersJobs.DisplayLayout.Override.RowAppearance = Appearance93
        Me.ucbCustomersJobs.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance94.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbCustomersJobs.DisplayLayout.Override.TemplateAddRowAppearance = Appearance94
        Me.ucbCustomersJobs.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbCustomersJobs.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbCustomersJobs.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbCustomersJobs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucbCustomersJobs.Location = New System.Drawing.Point(402, 150)
        Me.ucbCustomersJobs.Name = "ucbCustomersJobs"
        Me.ucbCustomersJobs.Size = New System.Drawing.Size(100, 23)
        Me.ucbCustomersJobs.TabIndex = 44
        Me.ucbCustomersJobs.Text = "ucbCustomersJobs"
        '
        'ucbAccounts
        '
        Appearance95.BackColor = System.Drawing.SystemColors.Window
        Me.ucbAccounts.Appearance = Appearance95
        Me.ucbAccounts.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ucbAccounts.CausesValidation = False
        Me.ucbAccounts.CheckedListSettings.CheckStateMember = ""
        Appearance96.BackColor = System.Drawing.SystemColors.Window
        Appearance96.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.ucbAccounts.DisplayLayout.Appearance = Appearance96
        UltraGridBand5.ColHeadersVisible = False
        UltraGridColumn62.Header.VisiblePosition = 0
        UltraGridColumn62.Hidden = True
        UltraGridColumn63.Header.Enabled = False
        UltraGridColumn63.Header.VisiblePosition = 2
        UltraGridColumn63.Width = 150
        UltraGridColumn64.Header.VisiblePosition = 3
        UltraGridColumn64.Hidden = True
        UltraGridColumn65.Header.VisiblePosition = 4
        UltraGridColumn65.Hidden = True
        UltraGridColumn66.Header.VisiblePosition = 5
        UltraGridColumn66.Hidden = True
        UltraGridColumn67.Header.VisiblePosition = 6
        UltraGridColumn67.Hidden = True
        UltraGridColumn68.Header.VisiblePosition = 7
        UltraGridColumn69.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        UltraGridColumn69.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows
        UltraGridColumn69.Header.Enabled = False
        UltraGridColumn69.Header.VisiblePosition = 1
        UltraGridColumn69.Hidden = True
        UltraGridColumn69.MinWidth = 2
        UltraGridColumn69.Width = 60
        UltraGridBand5.Columns.AddRange(New Object() {UltraGridColumn62, UltraGridColumn63, UltraGridColumn64, UltraGridColumn65, UltraGridColumn66, UltraGridColumn67, UltraGridColumn68, UltraGridColumn69})
        UltraGridBand5.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        UltraGridBand5.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Me.ucbAccounts.DisplayLayout.BandsSerializer.Add(UltraGridBand5)
        Me.ucbAccounts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.ucbAccounts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance97.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance97.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance97.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance97.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbAccounts.DisplayLayout.GroupByBox.Appearance = Appearance97
        Appearance98.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbAccounts.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance98
        Me.ucbAccounts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance99.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance99.BackColor2 = System.Drawing.SystemColors.Control
        Appearance99.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance99.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ucbAccounts.DisplayLayout.GroupByBox.PromptAppearance = Appearance99
        Me.ucbAccounts.DisplayLayout.MaxColScrollRegions = 1
        Me.ucbAccounts.DisplayLayout.MaxRowScrollRegions = 1
        Appearance100.BackColor = System.Drawing.SystemColors.Window
        Appearance100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ucbAccounts.DisplayLayout.Override.ActiveCellAppearance = Appearance100
        Appearance101.BackColor = System.Drawing.SystemColors.Highlight
        Appearance101.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.ucbAccounts.DisplayLayout.Override.ActiveRowAppearance = Appearance101
        Me.ucbAccounts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.ucbAccounts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance102.BackColor = System.Drawing.SystemColors.Window
        Me.ucbAccounts.DisplayLayout.Override.CardAreaAppearance = Appearance102
        Appearance103.BorderColor = System.Drawing.Color.Silver
        Appearance103.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ucbAccounts.DisplayLayout.Override.CellAppearance = Appearance103
        Me.ucbAccounts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ucbAccounts.DisplayLayout.Override.CellPadding = 0
        Appearance104.BackColor = System.Drawing.SystemColors.Control
        Appearance104.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance104.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance104.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance104.BorderColor = System.Drawing.SystemColors.Window
        Me.ucbAccounts.DisplayLayout.Override.GroupByRowAppearance = Appearance104
        Appearance105.TextHAlignAsString = "Left"
        Me.ucbAccounts.DisplayLayout.Override.HeaderAppearance = Appearance105
        Me.ucbAccounts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ucbAccounts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.ucbAccounts.DisplayLayout.Override.InvalidValueBehavior = Infragistics.Win.UltraWinGrid.InvalidValueBehavior.RetainValueAndFocus
        Appearance106.BackColor = System.Drawing.SystemColors.Window
        Appearance106.BorderColor = System.Drawing.Color.Silver
        Me.ucbAccounts.DisplayLayout.Override.RowAppearance = Appearance106
        Me.ucbAccounts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance107.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ucbAccounts.DisplayLayout.Override.TemplateAddRowAppearance = Appearance107
        Me.ucbAccounts.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.None
        Me.ucbAccounts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ucbAccounts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ucbAccounts.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ucbAccounts.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ucbAccounts.DropDownSearchMethod = Infragistics.Win.UltraWinGrid.DropDownSearchMethod.Binary
        Me.ucbAccounts.LimitToList = True
        Me.ucbAccounts.Location = New System.Drawing.Point(292, 10)
        Me.ucbAccounts.Name = "ucbAccounts"
        Me.ucbAccounts.Size = New System.Drawing.Size(237, 22)
        Me.ucbAccounts.TabIndex = 6
        '
        'tsLabel
        '
        Me.tsLabel.AutoSize = False
        Me.tsLabel.BackColor = System.Drawing.Color.Transparent
        Me.tsLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsLabel.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsLabel.Name = "tsLabel"
        Me.tsLabel.Size = New System.Drawing.Size(200, 44)
        Me.tsLabel.Text = "Import Transactions"
        '
        'tsbPref
        '
        Me.tsbPref.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbPref.Image = CType(resources.GetObject("tsbPref.Image"), System.Drawing.Image)
        Me.tsbPref.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPref.Name = "tsbPref"
        Me.tsbPref.Size = New System.Drawing.Size(72, 29)
        Me.tsbPref.Text = "Preferences"
        Me.tsbPref.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbRegInfo
        '
        Me.tsbRegInfo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbRegInfo.Image = CType(resources.GetObject("tsbRegInfo.Image"), System.Drawing.Image)
        Me.tsbRegInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRegInfo.Name = "tsbRegInfo"
        Me.tsbRegInfo.Size = New System.Drawing.Size(98, 29)
        Me.tsbRegInfo.Text = "Registration Info"
        Me.tsbRegInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbAliasPref
        '
        Me.tsbAliasPref.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbAliasPref.Image = CType(resources.GetObject("tsbAliasPref.Image"), System.Drawing.Image)
        Me.tsbAliasPref.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAliasPref.Name = "tsbAliasPref"
        Me.tsbAliasPref.Size = New System.Drawing.Size(100, 29)
        Me.tsbAliasPref.Text = "Alias Preferences"
        Me.tsbAliasPref.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbAudit
        '
        Me.tsbAudit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbAudit.Image = CType(resources.GetObject("tsbAudit.Image"), System.Drawing.Image)
        Me.tsbAudit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAudit.Name = "tsbAudit"
        Me.tsbAudit.Size = New System.Drawing.Size(63, 29)
        Me.tsbAudit.Text = "Audit Log"
        Me.tsbAudit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'uttAccountImport
        '
        Me.uttAccountImport.AutoPopDelay = 20000
        Me.uttAccountImport.ContainingControl = Me
        Me.uttAccountImport.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.BalloonTip
        '
        'tsMain
        '
        Me.tsMain.AutoSize = False
        Me.tsMain.BackColor = System.Drawing.Color.Transparent
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFile, Me.tsddbtnTransactions, Me.tsddbtnTools, Me.tsddbtnHelp, Me.tsmiPurchase})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tsMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsMain.Size = New System.Drawing.Size(1027, 36)
        Me.tsMain.TabIndex = 40
        Me.tsMain.Text = "ToolStrip1"
        '
        'tsbFile
        '
        Me.tsbFile.AutoSize = False
        Me.tsbFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiNewFile, Me.tsmiExit})
        Me.tsbFile.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.tsbFile.Image = CType(resources.GetObject("tsbFile.Image"), System.Drawing.Image)
        Me.tsbFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFile.Name = "tsbFile"
        Me.tsbFile.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.tsbFile.Size = New System.Drawing.Size(90, 29)
        Me.tsbFile.Text = "File"
        '
        'tsmiNewFile
        '
        Me.tsmiNewFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmiNewFile.Name = "tsmiNewFile"
        Me.tsmiNewFile.Size = New System.Drawing.Size(158, 22)
        Me.tsmiNewFile.Text = "Select New File"
        '
        'tsmiExit
        '
        Me.tsmiExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmiExit.Name = "tsmiExit"
        Me.tsmiExit.Size = New System.Drawing.Size(158, 22)
        Me.tsmiExit.Text = "Exit"
        Me.tsmiExit.ToolTipText = "Exit the application"
        '
        'tsddbtnTransactions
        '
        Me.tsddbtnTransactions.AutoSize = False
        Me.tsddbtnTransactions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbtnTransactions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAddAlias, Me.tsmiAssignInvoice, Me.tsmiSplit, Me.tsmiSetMatch})
        Me.tsddbtnTransactions.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.tsddbtnTransactions.Image = CType(resources.GetObject("tsddbtnTransactions.Image"), System.Drawing.Image)
        Me.tsddbtnTransactions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbtnTransactions.Name = "tsddbtnTransactions"
        Me.tsddbtnTransactions.Size = New System.Drawing.Size(90, 29)
        Me.tsddbtnTransactions.Text = "Transaction"
        '
        'tsmiAddAlias
        '
        Me.tsmiAddAlias.Name = "tsmiAddAlias"
        Me.tsmiAddAlias.Size = New System.Drawing.Size(151, 22)
        Me.tsmiAddAlias.Text = "Add Alias"
        Me.tsmiAddAlias.ToolTipText = "Add a new Alias based upon selected Transaction"
        '
        'tsmiAssignInvoice
        '
        Me.tsmiAssignInvoice.Name = "tsmiAssignInvoice"
        Me.tsmiAssignInvoice.Size = New System.Drawing.Size(151, 22)
        Me.tsmiAssignInvoice.Text = "Assign Invoice"
        Me.tsmiAssignInvoice.ToolTipText = "Assign Invoice or Bill to selected transaction"
        '
        'tsmiSplit
        '
        Me.tsmiSplit.Name = "tsmiSplit"
        Me.tsmiSplit.Size = New System.Drawing.Size(151, 22)
        Me.tsmiSplit.Text = "Split"
        Me.tsmiSplit.ToolTipText = "Split transaction across GL accounts"
        '
        'tsmiSetMatch
        '
        Me.tsmiSetMatch.Name = "tsmiSetMatch"
        Me.tsmiSetMatch.Size = New System.Drawing.Size(151, 22)
        Me.tsmiSetMatch.Text = "Set Matched"
        Me.tsmiSetMatch.ToolTipText = "Set matching status of transaction"
        '
        'tsddbtnTools
        '
        Me.tsddbtnTools.AutoSize = False
        Me.tsddbtnTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbtnTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiAddVendorCust, Me.tsmiManageAlaises, Me.tsmiReloadQB, Me.tsmiSetPreferences})
        Me.tsddbtnTools.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.tsddbtnTools.Image = CType(resources.GetObject("tsddbtnTools.Image"), System.Drawing.Image)
        Me.tsddbtnTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbtnTools.Name = "tsddbtnTools"
        Me.tsddbtnTools.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.tsddbtnTools.Size = New System.Drawing.Size(90, 29)
        Me.tsddbtnTools.Text = "Tools"
        '
        'tsmiAddVendorCust
        '
        Me.tsmiAddVendorCust.Name = "tsmiAddVendorCust"
        Me.tsmiAddVendorCust.Size = New System.Drawing.Size(205, 22)
        Me.tsmiAddVendorCust.Text = "Add Vendor/Customer"
        Me.tsmiAddVendorCust.ToolTipText = "Add Vendor/Customer to QuickBooks"
        '
        'tsmiManageAlaises
        '
        Me.tsmiManageAlaises.Name = "tsmiManageAlaises"
        Me.tsmiManageAlaises.Size = New System.Drawing.Size(205, 22)
        Me.tsmiManageAlaises.Text = "Manage Aliases"
        Me.tsmiManageAlaises.ToolTipText = "Add, Modify and Delete Aliases"
        '
        'tsmiReloadQB
        '
        Me.tsmiReloadQB.Name = "tsmiReloadQB"
        Me.tsmiReloadQB.Size = New System.Drawing.Size(205, 22)
        Me.tsmiReloadQB.Text = "Reload QuickBooks Data"
        Me.tsmiReloadQB.ToolTipText = "Reload data from QuickBooks"
        '
        'tsmiSetPreferences
        '
        Me.tsmiSetPreferences.Name = "tsmiSetPreferences"
        Me.tsmiSetPreferences.Size = New System.Drawing.Size(205, 22)
        Me.tsmiSetPreferences.Text = "Set Preferences"
        Me.tsmiSetPreferences.ToolTipText = "Set Import and Matching preferences"
        '
        'tsddbtnHelp
        '
        Me.tsddbtnHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsddbtnHelp.AutoSize = False
        Me.tsddbtnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbtnHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHelpHome, Me.ToolStripSeparator2, Me.tsmiUpdate, Me.tsmiRegInfo, Me.tsmiAuditLog, Me.ToolStripSeparator1, Me.tsmiAbout})
        Me.tsddbtnHelp.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.tsddbtnHelp.Image = CType(resources.GetObject("tsddbtnHelp.Image"), System.Drawing.Image)
        Me.tsddbtnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbtnHelp.Name = "tsddbtnHelp"
        Me.tsddbtnHelp.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.tsddbtnHelp.Size = New System.Drawing.Size(90, 29)
        Me.tsddbtnHelp.Text = "Help"
        '
        'tsmiHelpHome
        '
        Me.tsmiHelpHome.Name = "tsmiHelpHome"
        Me.tsmiHelpHome.Size = New System.Drawing.Size(205, 22)
        Me.tsmiHelpHome.Text = "Help Home"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(202, 6)
        '
        'tsmiUpdate
        '
        Me.tsmiUpdate.Name = "tsmiUpdate"
        Me.tsmiUpdate.Size = New System.Drawing.Size(205, 22)
        Me.tsmiUpdate.Text = "Check for Updates"
        '
        'tsmiRegInfo
        '
        Me.tsmiRegInfo.Name = "tsmiRegInfo"
        Me.tsmiRegInfo.Size = New System.Drawing.Size(205, 22)
        Me.tsmiRegInfo.Text = "Registration Information"
        '
        'tsmiAuditLog
        '
        Me.tsmiAuditLog.Name = "tsmiAuditLog"
        Me.tsmiAuditLog.Size = New System.Drawing.Size(205, 22)
        Me.tsmiAuditLog.Text = "Audit Log"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(202, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(205, 22)
        Me.tsmiAbout.Text = "About Selbemex Systems"
        '
        'tsmiPurchase
        '
        Me.tsmiPurchase.AutoSize = False
        Me.tsmiPurchase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmiPurchase.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsmiPurchase.Image = CType(resources.GetObject("tsmiPurchase.Image"), System.Drawing.Image)
        Me.tsmiPurchase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiPurchase.Name = "tsmiPurchase"
        Me.tsmiPurchase.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.tsmiPurchase.Size = New System.Drawing.Size(120, 29)
        Me.tsmiPurchase.Text = "Purchase Now!"
        Me.tsmiPurchase.ToolTipText = "Purchase a subscription"
        '
        'fmAcctImport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(1027, 642)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.ucbAccounts)
        Me.Controls.Add(Me.scTransactions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fmAcctImport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.cmImportTransactions.ResumeLayout(False)
        Me.tlpSummary.ResumeLayout(False)
        CType(Me.ugQBData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scTransactions.Panel1.ResumeLayout(False)
        Me.scTransactions.Panel2.ResumeLayout(False)
        Me.scTransactions.Panel2.PerformLayout()
        CType(Me.scTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scTransactions.ResumeLayout(False)
        Me.UltraPanel2.ClientArea.ResumeLayout(False)
        Me.UltraPanel2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.tpnlQuickBooksAcct.ResumeLayout(False)
        Me.tpnlQuickBooksAcct.PerformLayout()
        CType(Me.ucbCCAccts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucQBFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.tbpnlImport.ResumeLayout(False)
        Me.tbpnlImport.PerformLayout()
        CType(Me.ugImportTransactions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.ucbClass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbPayee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbCustomersJobs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
