// Stand-in for Intuit's QBFC SDK (Interop.QBFC5 / QBFC8Lib): the enums, request builders and returned objects
// that the QuickBooks providers use. Property names follow qbXML; the company file (Company.cs) uses the same names.
#if QBFC5
namespace Interop.QBFC5
#else
namespace QBFC8Lib
#endif
{
    public enum ENConnectionType { ctLocalQBD = 1, ctRemoteQBD = 2, ctRemoteQBOE = 3 }
    public enum ENOpenMode { omSingleUser = 0, omMultiUser = 1, omDontCare = 2 }
    public enum ENUnattendedModePrefType { umpOptional = 0, umpRequired = 1, umptOptional = 0, umptRequired = 1 }
    public enum ENPersonalDataPrefType { pdpNotNeeded = 0, pdpOptional = 1, pdpRequired = 2 }
    public enum ENRqOnError { roeStop = 0, roeContinue = 1, roeRollback = 2 }
    public enum ENActiveStatus { asActiveOnly = 0, asInactiveOnly = 1, asAll = 2 }
    public enum ENPaidStatus { psAll = 0, psPaidOnly = 1, psNotPaidOnly = 2 }
    public enum ENMatchCriterion { mcStartsWith = 0, mcContains = 1, mcEndsWith = 2 }
    public enum ENBillableStatus { bsBillable = 0, bsNotBillable = 1, bsHasBeenBilled = 2, billable = 0, notBillable = 1 }
    public enum ENClearedStatus { csCleared = 0, csNotCleared = 1, csPending = 2, csReconciled = 3 }
    public enum ENAccountType
    {
        atAccountsPayable = 0, atAccountsReceivable, atBank, atCostOfGoodsSold, atCreditCard, atEquity, atExpense, atFixedAsset,
        atIncome, atLongTermLiability, atNonPosting, atOtherAsset, atOtherCurrentAsset, atOtherCurrentLiability, atOtherExpense, atOtherIncome
    }
    public enum ENTxnType
    {
        ttBill = 0, ttBillPaymentCheck, ttBillPaymentCreditCard, ttCheck, ttCreditCardCharge, ttCreditCardCredit, ttCreditMemo,
        ttDeposit, ttInvoice, ttJournalEntry, ttReceivePayment, ttSalesReceipt, ttVendorCredit
    }
    public enum ENReportBasis { rbAccrual = 0, rbCash = 1, rbNone = 2 }
    public enum ENGeneralDetailReportType { gdrtCustomerBalanceDetail = 4, gdrtTxnDetailByAccount = 27 }
    public enum ENIncludeColumn
    {
        icAmount = 1, icClearedStatus, icClear = icClearedStatus, icDate, icTxnDate = icDate, icMemo, icName, icRefNumber,
        icSplitAccount, icSplit = icSplitAccount, icTxnID, icTxnType
    }
    public enum ENORItemRet
    {
        orirItemServiceRet = 0, orirItemNonInventoryRet, orirItemOtherChargeRet, orirItemInventoryRet, orirItemInventoryAssemblyRet,
        orirItemFixedAssetRet, orirItemSubtotalRet, orirItemDiscountRet, orirItemPaymentRet, orirItemSalesTaxRet, orirItemSalesTaxGroupRet, orirItemGroupRet
    }
    public enum ENResponseType
    {
        rtAccountQueryRs = 0, rtBillAddRs, rtBillPaymentCheckAddRs, rtBillPaymentCreditCardAddRs, rtBillQueryRs, rtBillToPayQueryRs, rtCheckAddRs,
        rtCheckQueryRs, rtClassQueryRs, rtClearedStatusModRs, rtCompanyQueryRs, rtCreditCardChargeAddRs, rtCreditCardChargeQueryRs,
        rtCreditCardCreditAddRs, rtCreditCardCreditQueryRs, rtCreditMemoAddRs, rtCreditMemoQueryRs, rtCustomerAddRs, rtCustomerQueryRs,
        rtDepositAddRs, rtDepositQueryRs, rtEmployeeQueryRs, rtGeneralDetailReportQueryRs, rtInvoiceAddRs, rtInvoiceQueryRs, rtItemQueryRs,
        rtJournalEntryAddRs, rtJournalEntryQueryRs, rtOtherNameQueryRs, rtReceivePaymentAddRs, rtReceivePaymentToDepositQueryRs,
        rtSalesReceiptAddRs, rtSalesReceiptQueryRs, rtVendorAddRs, rtVendorCreditAddRs, rtVendorCreditQueryRs, rtVendorQueryRs, rtVendorModRs
    }

    public class QEn<T> : QBValue<T> where T : struct { }

    // ---------- shared parts ----------
    public class QBAddress : QBNode
    {
        public QStr Addr1 => N<QStr>(); public QStr Addr2 => N<QStr>(); public QStr Addr3 => N<QStr>();
        public QStr City => N<QStr>(); public QStr State => N<QStr>(); public QStr PostalCode => N<QStr>(); public QStr Country => N<QStr>();
    }
    public class QBFullNames : QBNode
    {
        public QBValues<string> FullNameList => N<QBValues<string>>();
        public QStr FullNameWithChildren => N<QStr>();
    }
    public class QBEntityFilter : QBNode { public QBFullNames OREntityFilter => N<QBFullNames>(); }
    public class QBAccountFilter : QBNode { public QBFullNames ORAccountFilter => N<QBFullNames>(); }
    public class QBTxnDateFilter : QBNode { public QDate FromTxnDate => N<QDate>(); public QDate ToTxnDate => N<QDate>(); }
    public class QBORTxnDateRangeFilter : QBNode { public QBTxnDateFilter TxnDateFilter => N<QBTxnDateFilter>(); }
    public class QBTxnDateRangeFilter : QBNode { public QBORTxnDateRangeFilter ORTxnDateRangeFilter => N<QBORTxnDateRangeFilter>(); }
    public class QBORDateRangeFilter : QBNode { public QBTxnDateRangeFilter TxnDateRangeFilter => N<QBTxnDateRangeFilter>(); }
    public class QBRefNumberFilter : QBNode { public QEn<ENMatchCriterion> MatchCriterion => N<QEn<ENMatchCriterion>>(); public QStr RefNumber => N<QStr>(); }
    public class QBORRefNumberFilter : QBNode { public QBRefNumberFilter RefNumberFilter => N<QBRefNumberFilter>(); }
    public class QBTxnFilter : QBNode
    {
        public QBEntityFilter EntityFilter => N<QBEntityFilter>();
        public QBAccountFilter AccountFilter => N<QBAccountFilter>();
        public QBORDateRangeFilter ORDateRangeFilter => N<QBORDateRangeFilter>();
        public QBORRefNumberFilter ORRefNumberFilter => N<QBORRefNumberFilter>();
        public QEn<ENPaidStatus> PaidStatus => N<QEn<ENPaidStatus>>();
    }
    public class QBORTxnQuery : QBNode { public QBTxnFilter TxnFilter => N<QBTxnFilter>(); public QBValues<string> RefNumberList => N<QBValues<string>>(); }
    public class QBORBillQuery : QBNode { public QBTxnFilter BillFilter => N<QBTxnFilter>(); public QBValues<string> RefNumberList => N<QBValues<string>>(); }
    public class QBORInvoiceQuery : QBNode { public QBTxnFilter InvoiceFilter => N<QBTxnFilter>(); public QBValues<string> RefNumberList => N<QBValues<string>>(); }
    public class QBTxnQuery : QBNode
    {
        public QBORTxnQuery ORTxnQuery => N<QBORTxnQuery>();
        public QBool IncludeLineItems => N<QBool>();
    }
    public class QBNameRangeFilter : QBNode { public QStr FromName => N<QStr>(); public QStr ToName => N<QStr>(); }
    public class QBORNameFilter : QBNode { public QBNameRangeFilter NameRangeFilter => N<QBNameRangeFilter>(); }
    public class QBListFilter : QBNode
    {
        public QEn<ENActiveStatus> ActiveStatus => N<QEn<ENActiveStatus>>();
        public QDate FromModifiedDate => N<QDate>();
        public QDate ToModifiedDate => N<QDate>();
        public QBORNameFilter ORNameFilter => N<QBORNameFilter>();
        public QInt MaxReturned => N<QInt>();
    }
    public class QBAccountListFilter : QBListFilter { public QBValues<ENAccountType> AccountTypeList => N<QBValues<ENAccountType>>(); }
    public class QBORListQuery : QBNode { public QBListFilter ListFilter => N<QBListFilter>(); }
    public class QBListQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => N<QBValues<string>>();
        public QBORListQuery ORListQuery => N<QBORListQuery>();
    }

    // ---------- queries ----------
    public class QBORAccountListQuery : QBNode { public QBAccountListFilter AccountListFilter => N<QBAccountListFilter>(); }
    public class IAccountQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => N<QBValues<string>>();
        public QBORAccountListQuery ORAccountListQuery => N<QBORAccountListQuery>();
    }
    public class QBORCustomerListQuery : QBNode { public QBListFilter CustomerListFilter => N<QBListFilter>(); }
    public class ICustomerQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => N<QBValues<string>>();
        public QBValues<string> OwnerIDList => N<QBValues<string>>();
        public QBORCustomerListQuery ORCustomerListQuery => N<QBORCustomerListQuery>();
    }
    public class QBORVendorListQuery : QBNode { public QBListFilter VendorListFilter => N<QBListFilter>(); }
    public class IVendorQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => N<QBValues<string>>();
        public QBORVendorListQuery ORVendorListQuery => N<QBORVendorListQuery>();
    }
    public class IClassQuery : QBListQuery { }
    public class IItemQuery : QBListQuery { }
    public class IEmployeeQuery : QBListQuery { }
    public class IOtherNameQuery : QBListQuery { }
    public class IBillQuery : QBNode { public QBORBillQuery ORBillQuery => N<QBORBillQuery>(); public QBool IncludeLineItems => N<QBool>(); }
    public class IInvoiceQuery : QBNode { public QBORInvoiceQuery ORInvoiceQuery => N<QBORInvoiceQuery>(); public QBool IncludeLineItems => N<QBool>(); }
    public class IBillToPayQuery : QBNode { public QBRef PayeeEntityRef => N<QBRef>(); }
    public class ICheckQuery : QBTxnQuery { }
    public class IDepositQuery : QBTxnQuery { }
    public class ICreditCardChargeQuery : QBTxnQuery { }
    public class ICreditCardCreditQuery : QBTxnQuery { }
    public class ICreditMemoQuery : QBTxnQuery { }
    public class IVendorCreditQuery : QBTxnQuery { }
    public class IJournalEntryQuery : QBTxnQuery { }
    public class ISalesReceiptQuery : QBTxnQuery { }
    public class ICompanyQuery : QBNode { }
    public class IReceivePaymentToDepositQuery : QBNode { }
    public class QBReportAccountFilter : QBNode { public QBFullNames ORReportAccountFilter => N<QBFullNames>(); }
    public class QBReportPeriod : QBNode { public QDate FromReportDate => N<QDate>(); public QDate ToReportDate => N<QDate>(); }
    public class QBORReportPeriod : QBNode { public QBReportPeriod ReportPeriod => N<QBReportPeriod>(); }
    public class IGeneralDetailReportQuery : QBNode
    {
        public QEn<ENGeneralDetailReportType> GeneralDetailReportType => N<QEn<ENGeneralDetailReportType>>();
        public QBValues<ENIncludeColumn> IncludeColumnList => N<QBValues<ENIncludeColumn>>();
        public QBReportAccountFilter ReportAccountFilter => N<QBReportAccountFilter>();
        public QBORReportPeriod ORReportPeriod => N<QBORReportPeriod>();
    }

    // ---------- adds and mods ----------
    public class IExpenseLineAdd : QBNode
    {
        public QBRef AccountRef => N<QBRef>(); public QAmt Amount => N<QAmt>(); public QStr Memo => N<QStr>();
        public QBRef CustomerRef => N<QBRef>(); public QBRef ClassRef => N<QBRef>();
        public QEn<ENBillableStatus> BillableStatus => N<QEn<ENBillableStatus>>();
    }
    public class QBExpenseTxnAdd : QBNode
    {
        public QBRef AccountRef => N<QBRef>(); public QBRef PayeeEntityRef => N<QBRef>(); public QDate TxnDate => N<QDate>();
        public QStr RefNumber => N<QStr>(); public QStr Memo => N<QStr>();
        public QBool IsTaxIncluded => N<QBool>(); public QBool AmountIncludesVAT => N<QBool>();
        public QBList<IExpenseLineAdd> ExpenseLineAddList => N<QBList<IExpenseLineAdd>>();
    }
    public class ICheckAdd : QBExpenseTxnAdd { public QBool IsToBePrinted => N<QBool>(); }
    public class ICreditCardChargeAdd : QBExpenseTxnAdd { }
    public class ICreditCardCreditAdd : QBExpenseTxnAdd { }

    public class QBDepositInfo : QBNode
    {
        public QBRef EntityRef => N<QBRef>(); public QBRef AccountRef => N<QBRef>(); public QBRef ClassRef => N<QBRef>();
        public QStr Memo => N<QStr>(); public QAmt Amount => N<QAmt>();
    }
    public class QBPaymentLine : QBNode { public QStr PaymentTxnID => N<QStr>(); }
    public class QBORDepositLineAdd : QBNode { public QBDepositInfo DepositInfo => N<QBDepositInfo>(); public QBPaymentLine PaymentLine => N<QBPaymentLine>(); }
    public class IDepositLineAdd : QBNode { public QBORDepositLineAdd ORDepositLineAdd => N<QBORDepositLineAdd>(); }
    public class IDepositAdd : QBNode
    {
        public QDate TxnDate => N<QDate>(); public QBRef DepositToAccountRef => N<QBRef>(); public QStr Memo => N<QStr>();
        public QBList<IDepositLineAdd> DepositLineAddList => N<QBList<IDepositLineAdd>>();
    }

    public class IAppliedToTxnAdd : QBNode { public QStr TxnID => N<QStr>(); public QAmt PaymentAmount => N<QAmt>(); }
    public class QBORCheckPrint : QBNode { public QBool IsToBePrinted => N<QBool>(); public QStr RefNumber => N<QStr>(); }
    public class IBillPaymentCheckAdd : QBNode
    {
        public QBRef PayeeEntityRef => N<QBRef>(); public QBRef APAccountRef => N<QBRef>(); public QDate TxnDate => N<QDate>();
        public QBRef BankAccountRef => N<QBRef>(); public QBORCheckPrint ORCheckPrint => N<QBORCheckPrint>(); public QStr Memo => N<QStr>();
        public QBList<IAppliedToTxnAdd> AppliedToTxnAddList => N<QBList<IAppliedToTxnAdd>>();
    }
    public class IBillPaymentCreditCardAdd : QBNode
    {
        public QBRef PayeeEntityRef => N<QBRef>(); public QBRef APAccountRef => N<QBRef>(); public QDate TxnDate => N<QDate>();
        public QBRef CreditCardAccountRef => N<QBRef>(); public QStr RefNumber => N<QStr>(); public QStr Memo => N<QStr>();
        public QBList<IAppliedToTxnAdd> AppliedToTxnAddList => N<QBList<IAppliedToTxnAdd>>();
    }
    public class QBORApplyPayment : QBNode
    {
        public QBool IsAutoApply => N<QBool>();
        public QBList<IAppliedToTxnAdd> AppliedToTxnAddList => N<QBList<IAppliedToTxnAdd>>();
    }
    public class IReceivePaymentAdd : QBNode
    {
        public QBRef CustomerRef => N<QBRef>(); public QBRef ARAccountRef => N<QBRef>(); public QDate TxnDate => N<QDate>();
        public QStr RefNumber => N<QStr>(); public QAmt TotalAmount => N<QAmt>(); public QBRef PaymentMethodRef => N<QBRef>();
        public QStr Memo => N<QStr>(); public QBRef DepositToAccountRef => N<QBRef>();
        public QBORApplyPayment ORApplyPayment => N<QBORApplyPayment>();
    }
    public class IClearedStatusMod : QBNode
    {
        public QStr TxnID => N<QStr>(); public QEn<ENClearedStatus> ClearedStatus => N<QEn<ENClearedStatus>>();
    }

    public class QBLineAdd : QBNode
    {
        public QBRef ItemRef => N<QBRef>(); public QStr Desc => N<QStr>(); public QAmt Quantity => N<QAmt>(); public QAmt Amount => N<QAmt>();
        public QBRef ClassRef => N<QBRef>(); public QBRef OverrideItemAccountRef => N<QBRef>(); public QBRef SalesTaxCodeRef => N<QBRef>();
    }
    public class IORInvoiceLineAdd : QBNode { public QBLineAdd InvoiceLineAdd => N<QBLineAdd>(); }
    public class IORSalesReceiptLineAdd : QBNode { public QBLineAdd SalesReceiptLineAdd => N<QBLineAdd>(); }
    public class IORCreditMemoLineAdd : QBNode { public QBLineAdd CreditMemoLineAdd => N<QBLineAdd>(); }
    public class QBSalesAdd : QBNode
    {
        public QBRef CustomerRef => N<QBRef>(); public QBRef ClassRef => N<QBRef>(); public QBRef ARAccountRef => N<QBRef>();
        public QDate TxnDate => N<QDate>(); public QStr RefNumber => N<QStr>(); public QBAddress BillAddress => N<QBAddress>();
        public QBAddress ShipAddress => N<QBAddress>(); public QStr PONumber => N<QStr>(); public QDate DueDate => N<QDate>();
        public QBRef ShipMethodRef => N<QBRef>(); public QStr Memo => N<QStr>(); public QBool IsTaxIncluded => N<QBool>();
        public QBRef SalesTaxCodeRef => N<QBRef>();
    }
    public class IInvoiceAdd : QBSalesAdd { public QBList<IORInvoiceLineAdd> ORInvoiceLineAddList => N<QBList<IORInvoiceLineAdd>>(); }
    public class ICreditMemoAdd : QBSalesAdd { public QBList<IORCreditMemoLineAdd> ORCreditMemoLineAddList => N<QBList<IORCreditMemoLineAdd>>(); }
    public class QBSalesTaxLineAdd : QBNode { public QBRef AccountRef => N<QBRef>(); public QAmt Amount => N<QAmt>(); }
    public class ISalesReceiptAdd : QBSalesAdd
    {
        public QBRef PaymentMethodRef => N<QBRef>(); public QBRef DepositToAccountRef => N<QBRef>();
        public QBSalesTaxLineAdd SalesTaxLineAdd => N<QBSalesTaxLineAdd>();
        public QBList<IORSalesReceiptLineAdd> ORSalesReceiptLineAddList => N<QBList<IORSalesReceiptLineAdd>>();
    }

    public class QBJournalLine : QBNode
    {
        public QBRef AccountRef => N<QBRef>(); public QAmt Amount => N<QAmt>(); public QStr Memo => N<QStr>();
        public QBRef EntityRef => N<QBRef>(); public QBRef ClassRef => N<QBRef>();
        public QEn<ENBillableStatus> BillableStatus => N<QEn<ENBillableStatus>>();
    }
    public class IORJournalLine : QBNode
    {
        public QBJournalLine JournalDebitLine => N<QBJournalLine>(); public QBJournalLine JournalCreditLine => N<QBJournalLine>();
    }
    public class IJournalEntryAdd : QBNode
    {
        public QDate TxnDate => N<QDate>(); public QStr RefNumber => N<QStr>(); public QBool IsAdjustment => N<QBool>();
        public QBList<IORJournalLine> ORJournalLineList => N<QBList<IORJournalLine>>();
    }

    public class QBNameAdd : QBNode
    {
        public QStr Name => N<QStr>(); public QStr CompanyName => N<QStr>(); public QStr Phone => N<QStr>();
        public QStr Email => N<QStr>(); public QStr AccountNumber => N<QStr>();
    }
    public class ICustomerAdd : QBNameAdd { public QBRef ParentRef => N<QBRef>(); public QBAddress BillAddress => N<QBAddress>(); }
    public class IVendorAdd : QBNameAdd { public QBAddress VendorAddress => N<QBAddress>(); }
    public class IVendorMod : IVendorAdd { public QStr ListID => N<QStr>(); public QStr EditSequence => N<QStr>(); }

    public class QBBillAdd : QBNode
    {
        public QBRef VendorRef => N<QBRef>(); public QBRef APAccountRef => N<QBRef>(); public QDate TxnDate => N<QDate>();
        public QDate DueDate => N<QDate>(); public QStr RefNumber => N<QStr>(); public QBRef TermsRef => N<QBRef>();
        public QStr Memo => N<QStr>(); public QBool IsTaxIncluded => N<QBool>(); public QBool AmountIncludesVAT => N<QBool>();
        public QBRef SalesTaxCodeRef => N<QBRef>();
        public QBList<IExpenseLineAdd> ExpenseLineAddList => N<QBList<IExpenseLineAdd>>();
    }
    public class IBillAdd : QBBillAdd { }
    public class IVendorCreditAdd : QBBillAdd { }

    // ---------- returned objects ----------
    public class QBListRet : QBNode
    {
        public QStr ListID => N<QStr>(); public QStr Name => N<QStr>(); public QStr FullName => N<QStr>();
        public QInt Sublevel => N<QInt>();
    }
    public class IAccountRet : QBListRet { public QEn<ENAccountType> AccountType => N<QEn<ENAccountType>>(); public QStr AccountNumber => N<QStr>(); }
    public class IClassRet : QBListRet { }
    public class IEmployeeRet : QBNode { public QStr ListID => N<QStr>(); public QStr Name => N<QStr>(); public QStr AccountNumber => N<QStr>(); }
    public class IOtherNameRet : QBNode { public QStr ListID => N<QStr>(); public QStr Name => N<QStr>(); public QStr AccountNumber => N<QStr>(); }
    public class IVendorRet : QBListRet
    {
        public QStr AccountNumber => N<QStr>(); public QStr EditSequence => N<QStr>(); public QStr CompanyName => N<QStr>();
        public QStr Email => N<QStr>(); public QStr Phone => N<QStr>(); public QBAddress VendorAddress => N<QBAddress>();
        public QBList<QBRef> PrefillAccountRefList => N<QBList<QBRef>>();
    }
    public class IDataExtRet : QBNode { public QStr OwnerID => N<QStr>(); public QStr DataExtName => N<QStr>(); public QStr DataExtValue => N<QStr>(); }
    public class ICustomerRet : QBListRet
    {
        public QStr AccountNumber => N<QStr>(); public QBAddress BillAddress => N<QBAddress>();
        public QAmt Balance => N<QAmt>(); public QAmt TotalBalance => N<QAmt>();
        public QBList<IDataExtRet> DataExtRetList => N<QBList<IDataExtRet>>();
    }
    public class ICompanyRet : QBNode
    {
        public QStr CompanyName => N<QStr>(); public QStr LegalCompanyName => N<QStr>(); public QBAddress LegalAddress => N<QBAddress>();
        public QStr Phone => N<QStr>(); public QStr Email => N<QStr>();
    }
    public class QBItemRet : QBListRet { }
    public class IItemServiceRet : QBItemRet { }
    public class IItemInventoryRet : QBItemRet { }
    public class IItemInventoryAssemblyRet : QBItemRet { }
    public class IItemNonInventoryRet : QBItemRet { }
    public class IItemOtherChargeRet : QBItemRet { }
    public class IItemDiscountRet : QBItemRet { }
    public class IItemFixedAssetRet : QBItemRet { }
    public class IItemSubtotalRet : QBItemRet { }
    public class IItemGroupRet : QBItemRet { }
    public class IItemPaymentRet : QBItemRet { }
    public class IItemSalesTaxRet : QBItemRet { }
    public class IItemSalesTaxGroupRet : QBItemRet { }
    public class IORItemRet : QBNode
    {
        public ENORItemRet ortype { get; internal set; }
        public IItemServiceRet ItemServiceRet => N<IItemServiceRet>();
        public IItemInventoryRet ItemInventoryRet => N<IItemInventoryRet>();
        public IItemInventoryAssemblyRet ItemInventoryAssemblyRet => N<IItemInventoryAssemblyRet>();
        public IItemNonInventoryRet ItemNonInventoryRet => N<IItemNonInventoryRet>();
        public IItemOtherChargeRet ItemOtherChargeRet => N<IItemOtherChargeRet>();
        public IItemDiscountRet ItemDiscountRet => N<IItemDiscountRet>();
        public IItemFixedAssetRet ItemFixedAssetRet => N<IItemFixedAssetRet>();
        public IItemSubtotalRet ItemSubtotalRet => N<IItemSubtotalRet>();
        public IItemGroupRet ItemGroupRet => N<IItemGroupRet>();
        public IItemPaymentRet ItemPaymentRet => N<IItemPaymentRet>();
        public IItemSalesTaxRet ItemSalesTaxRet => N<IItemSalesTaxRet>();
        public IItemSalesTaxGroupRet ItemSalesTaxGroupRet => N<IItemSalesTaxGroupRet>();
    }

    public class QBTxnRet : QBNode
    {
        public QStr TxnID => N<QStr>(); public QDate TxnDate => N<QDate>(); public QStr RefNumber => N<QStr>(); public QStr Memo => N<QStr>();
    }
    public class IExpenseLineRet : QBNode
    {
        public QBRef AccountRef => N<QBRef>(); public QAmt Amount => N<QAmt>(); public QStr Memo => N<QStr>();
        public QBRef CustomerRef => N<QBRef>(); public QBRef ClassRef => N<QBRef>();
        public QEn<ENBillableStatus> BillableStatus => N<QEn<ENBillableStatus>>();
    }
    public class QBExpenseTxnRet : QBTxnRet
    {
        public QBRef AccountRef => N<QBRef>(); public QBRef PayeeEntityRef => N<QBRef>(); public QAmt Amount => N<QAmt>();
        public QBList<IExpenseLineRet> ExpenseLineRetList => N<QBList<IExpenseLineRet>>();
    }
    public class ICheckRet : QBExpenseTxnRet { }
    public class ICreditCardChargeRet : QBExpenseTxnRet { }
    public class ICreditCardCreditRet : QBExpenseTxnRet { }
    public class IDepositRet : QBExpenseTxnRet { }
    public class IBillPaymentCheckRet : QBTxnRet { public QBRef PayeeEntityRef => N<QBRef>(); public QBRef BankAccountRef => N<QBRef>(); public QAmt Amount => N<QAmt>(); }
    public class IReceivePaymentRet : QBTxnRet
    {
        public QBRef CustomerRef => N<QBRef>(); public QBRef ARAccountRef => N<QBRef>(); public QAmt TotalAmount => N<QAmt>();
        public QBRef DepositToAccountRef => N<QBRef>();
    }
    public class IReceivePaymentToDepositRet : QBTxnRet
    {
        public QEn<ENTxnType> TxnType => N<QEn<ENTxnType>>(); public QBRef CustomerRef => N<QBRef>(); public QAmt Amount => N<QAmt>();
    }
    public class QBBillToPay : QBTxnRet
    {
        public QEn<ENTxnType> TxnType => N<QEn<ENTxnType>>(); public QBRef APAccountRef => N<QBRef>();
        public QDate DueDate => N<QDate>(); public QAmt AmountDue => N<QAmt>();
    }
    public class QBORBillToPayRet : QBNode { public QBBillToPay BillToPay => N<QBBillToPay>(); }
    public class IBillToPayRet : QBNode { public QBORBillToPayRet ORBillToPayRet => N<QBORBillToPayRet>(); }
    public class IBillRet : QBTxnRet
    {
        public QBRef VendorRef => N<QBRef>(); public QBRef APAccountRef => N<QBRef>(); public QDate DueDate => N<QDate>();
        public QAmt AmountDue => N<QAmt>();
    }
    public class IVendorCreditRet : QBTxnRet
    {
        public QBRef VendorRef => N<QBRef>(); public QBRef APAccountRef => N<QBRef>(); public QAmt CreditAmount => N<QAmt>();
    }
    public class IJournalEntryRet : QBTxnRet { }
    public class QBSalesRet : QBTxnRet
    {
        public QBRef CustomerRef => N<QBRef>(); public QBRef ClassRef => N<QBRef>(); public QDate DueDate => N<QDate>();
        public QBRef ShipMethodRef => N<QBRef>();
    }
    public class IInvoiceRet : QBSalesRet
    {
        public QBRef ARAccountRef => N<QBRef>(); public QStr PONumber => N<QStr>();
        public QAmt BalanceRemaining => N<QAmt>(); public QAmt AppliedAmount => N<QAmt>();
    }
    public class ICreditMemoRet : QBSalesRet
    {
        public QBRef ARAccountRef => N<QBRef>(); public QStr PONumber => N<QStr>();
        public QAmt CreditRemaining => N<QAmt>(); public QAmt TotalAmount => N<QAmt>();
    }
    public class ISalesReceiptRet : QBSalesRet
    {
        public QBRef DepositToAccountRef => N<QBRef>(); public QBRef PaymentMethodRef => N<QBRef>(); public QAmt TotalAmount => N<QAmt>();
    }

    public class IAccountRetList : QBList<IAccountRet> { }
    public class IClassRetList : QBList<IClassRet> { }
    public class IEmployeeRetList : QBList<IEmployeeRet> { }
    public class IOtherNameRetList : QBList<IOtherNameRet> { }
    public class IVendorRetList : QBList<IVendorRet> { }
    public class ICustomerRetList : QBList<ICustomerRet> { }
    public class IORItemRetList : QBList<IORItemRet> { }
    public class ICheckRetList : QBList<ICheckRet> { }
    public class ICreditCardChargeRetList : QBList<ICreditCardChargeRet> { }
    public class ICreditCardCreditRetList : QBList<ICreditCardCreditRet> { }
    public class IDepositRetList : QBList<IDepositRet> { }
    public class IReceivePaymentToDepositRetList : QBList<IReceivePaymentToDepositRet> { }
    public class IBillToPayRetList : QBList<IBillToPayRet> { }
    public class IBillRetList : QBList<IBillRet> { }
    public class IVendorCreditRetList : QBList<IVendorCreditRet> { }
    public class IJournalEntryRetList : QBList<IJournalEntryRet> { }
    public class IInvoiceRetList : QBList<IInvoiceRet> { }
    public class ICreditMemoRetList : QBList<ICreditMemoRet> { }
    public class ISalesReceiptRetList : QBList<ISalesReceiptRet> { }

    // ---------- report ----------
    public class IColTitle : QBNode { public QInt titleRow => N<QInt>(); public QStr value => N<QStr>(); }
    public class IColDesc : QBNode { public QInt colID => N<QInt>(); public QBList<IColTitle> ColTitleList => N<QBList<IColTitle>>(); }
    public class IColData : QBNode { public QInt colID => N<QInt>(); public QStr value => N<QStr>(); }
    public class IColDataList : QBList<IColData> { }
    public class QBDataRow : QBNode { public IColDataList ColDataList => N<IColDataList>(); }
    public class IORReportData : QBNode { public QBDataRow DataRow => N<QBDataRow>(); }
    public class QBReportData : QBNode { public QBList<IORReportData> ORReportDataList => N<QBList<IORReportData>>(); }
    public class IReportRet : QBNode
    {
        public QStr ReportTitle => N<QStr>(); public QStr ReportSubtitle => N<QStr>();
        public QEn<ENReportBasis> ReportBasis => N<QEn<ENReportBasis>>();
        public QInt NumRows => N<QInt>(); public QInt NumColumns => N<QInt>(); public QInt NumColTitleRows => N<QInt>();
        public QBList<IColDesc> ColDescList => N<QBList<IColDesc>>();
        public QBReportData ReportData => N<QBReportData>();
    }
}
