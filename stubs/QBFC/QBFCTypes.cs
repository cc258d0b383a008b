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
        public QStr Addr1 => Part<QStr>(); public QStr Addr2 => Part<QStr>(); public QStr Addr3 => Part<QStr>();
        public QStr City => Part<QStr>(); public QStr State => Part<QStr>(); public QStr PostalCode => Part<QStr>(); public QStr Country => Part<QStr>();
    }
    public class QBFullNames : QBNode
    {
        public QBValues<string> FullNameList => Part<QBValues<string>>();
        public QStr FullNameWithChildren => Part<QStr>();
    }
    public class QBEntityFilter : QBNode { public QBFullNames OREntityFilter => Part<QBFullNames>(); }
    public class QBAccountFilter : QBNode { public QBFullNames ORAccountFilter => Part<QBFullNames>(); }
    public class QBTxnDateFilter : QBNode { public QDate FromTxnDate => Part<QDate>(); public QDate ToTxnDate => Part<QDate>(); }
    public class QBORTxnDateRangeFilter : QBNode { public QBTxnDateFilter TxnDateFilter => Part<QBTxnDateFilter>(); }
    public class QBTxnDateRangeFilter : QBNode { public QBORTxnDateRangeFilter ORTxnDateRangeFilter => Part<QBORTxnDateRangeFilter>(); }
    public class QBORDateRangeFilter : QBNode { public QBTxnDateRangeFilter TxnDateRangeFilter => Part<QBTxnDateRangeFilter>(); }
    public class QBRefNumberFilter : QBNode { public QEn<ENMatchCriterion> MatchCriterion => Part<QEn<ENMatchCriterion>>(); public QStr RefNumber => Part<QStr>(); }
    public class QBORRefNumberFilter : QBNode { public QBRefNumberFilter RefNumberFilter => Part<QBRefNumberFilter>(); }
    public class QBTxnFilter : QBNode
    {
        public QBEntityFilter EntityFilter => Part<QBEntityFilter>();
        public QBAccountFilter AccountFilter => Part<QBAccountFilter>();
        public QBORDateRangeFilter ORDateRangeFilter => Part<QBORDateRangeFilter>();
        public QBORRefNumberFilter ORRefNumberFilter => Part<QBORRefNumberFilter>();
        public QEn<ENPaidStatus> PaidStatus => Part<QEn<ENPaidStatus>>();
    }
    public class QBORTxnQuery : QBNode { public QBTxnFilter TxnFilter => Part<QBTxnFilter>(); public QBValues<string> RefNumberList => Part<QBValues<string>>(); }
    public class QBORBillQuery : QBNode { public QBTxnFilter BillFilter => Part<QBTxnFilter>(); public QBValues<string> RefNumberList => Part<QBValues<string>>(); }
    public class QBORInvoiceQuery : QBNode { public QBTxnFilter InvoiceFilter => Part<QBTxnFilter>(); public QBValues<string> RefNumberList => Part<QBValues<string>>(); }
    public class QBTxnQuery : QBNode
    {
        public QBORTxnQuery ORTxnQuery => Part<QBORTxnQuery>();
        public QBool IncludeLineItems => Part<QBool>();
    }
    public class QBNameRangeFilter : QBNode { public QStr FromName => Part<QStr>(); public QStr ToName => Part<QStr>(); }
    public class QBORNameFilter : QBNode { public QBNameRangeFilter NameRangeFilter => Part<QBNameRangeFilter>(); }
    public class QBListFilter : QBNode
    {
        public QEn<ENActiveStatus> ActiveStatus => Part<QEn<ENActiveStatus>>();
        public QDate FromModifiedDate => Part<QDate>();
        public QDate ToModifiedDate => Part<QDate>();
        public QBORNameFilter ORNameFilter => Part<QBORNameFilter>();
        public QInt MaxReturned => Part<QInt>();
    }
    public class QBAccountListFilter : QBListFilter { public QBValues<ENAccountType> AccountTypeList => Part<QBValues<ENAccountType>>(); }
    public class QBORListQuery : QBNode { public QBListFilter ListFilter => Part<QBListFilter>(); }
    public class QBListQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => Part<QBValues<string>>();
        public QBORListQuery ORListQuery => Part<QBORListQuery>();
    }

    // ---------- queries ----------
    public class QBORAccountListQuery : QBNode { public QBAccountListFilter AccountListFilter => Part<QBAccountListFilter>(); }
    public class IAccountQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => Part<QBValues<string>>();
        public QBORAccountListQuery ORAccountListQuery => Part<QBORAccountListQuery>();
    }
    public class QBORCustomerListQuery : QBNode { public QBListFilter CustomerListFilter => Part<QBListFilter>(); }
    public class ICustomerQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => Part<QBValues<string>>();
        public QBValues<string> OwnerIDList => Part<QBValues<string>>();
        public QBORCustomerListQuery ORCustomerListQuery => Part<QBORCustomerListQuery>();
    }
    public class QBORVendorListQuery : QBNode { public QBListFilter VendorListFilter => Part<QBListFilter>(); }
    public class IVendorQuery : QBNode
    {
        public QBValues<string> IncludeRetElementList => Part<QBValues<string>>();
        public QBORVendorListQuery ORVendorListQuery => Part<QBORVendorListQuery>();
    }
    public class IClassQuery : QBListQuery { }
    public class IItemQuery : QBListQuery { }
    public class IEmployeeQuery : QBListQuery { }
    public class IOtherNameQuery : QBListQuery { }
    public class IBillQuery : QBNode { public QBORBillQuery ORBillQuery => Part<QBORBillQuery>(); public QBool IncludeLineItems => Part<QBool>(); }
    public class IInvoiceQuery : QBNode { public QBORInvoiceQuery ORInvoiceQuery => Part<QBORInvoiceQuery>(); public QBool IncludeLineItems => Part<QBool>(); }
    public class IBillToPayQuery : QBNode { public QBRef PayeeEntityRef => Part<QBRef>(); }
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
    public class QBReportAccountFilter : QBNode { public QBFullNames ORReportAccountFilter => Part<QBFullNames>(); }
    public class QBReportPeriod : QBNode { public QDate FromReportDate => Part<QDate>(); public QDate ToReportDate => Part<QDate>(); }
    public class QBORReportPeriod : QBNode { public QBReportPeriod ReportPeriod => Part<QBReportPeriod>(); }
    public class IGeneralDetailReportQuery : QBNode
    {
        public QEn<ENGeneralDetailReportType> GeneralDetailReportType => Part<QEn<ENGeneralDetailReportType>>();
        public QBValues<ENIncludeColumn> IncludeColumnList => Part<QBValues<ENIncludeColumn>>();
        public QBReportAccountFilter ReportAccountFilter => Part<QBReportAccountFilter>();
        public QBORReportPeriod ORReportPeriod => Part<QBORReportPeriod>();
    }

    // ---------- adds and mods ----------
    public class IExpenseLineAdd : QBNode
    {
        public QBRef AccountRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>(); public QStr Memo => Part<QStr>();
        public QBRef CustomerRef => Part<QBRef>(); public QBRef ClassRef => Part<QBRef>();
        public QEn<ENBillableStatus> BillableStatus => Part<QEn<ENBillableStatus>>();
    }
    public class QBExpenseTxnAdd : QBNode
    {
        public QBRef AccountRef => Part<QBRef>(); public QBRef PayeeEntityRef => Part<QBRef>(); public QDate TxnDate => Part<QDate>();
        public QStr RefNumber => Part<QStr>(); public QStr Memo => Part<QStr>();
        public QBool IsTaxIncluded => Part<QBool>(); public QBool AmountIncludesVAT => Part<QBool>();
        public QBList<IExpenseLineAdd> ExpenseLineAddList => Part<QBList<IExpenseLineAdd>>();
    }
    public class ICheckAdd : QBExpenseTxnAdd { public QBool IsToBePrinted => Part<QBool>(); }
    public class ICreditCardChargeAdd : QBExpenseTxnAdd { }
    public class ICreditCardCreditAdd : QBExpenseTxnAdd { }

    public class QBDepositInfo : QBNode
    {
        public QBRef EntityRef => Part<QBRef>(); public QBRef AccountRef => Part<QBRef>(); public QBRef ClassRef => Part<QBRef>();
        public QStr Memo => Part<QStr>(); public QAmt Amount => Part<QAmt>();
    }
    public class QBPaymentLine : QBNode { public QStr PaymentTxnID => Part<QStr>(); }
    public class QBORDepositLineAdd : QBNode { public QBDepositInfo DepositInfo => Part<QBDepositInfo>(); public QBPaymentLine PaymentLine => Part<QBPaymentLine>(); }
    public class IDepositLineAdd : QBNode { public QBORDepositLineAdd ORDepositLineAdd => Part<QBORDepositLineAdd>(); }
    public class IDepositAdd : QBNode
    {
        public QDate TxnDate => Part<QDate>(); public QBRef DepositToAccountRef => Part<QBRef>(); public QStr Memo => Part<QStr>();
        public QBList<IDepositLineAdd> DepositLineAddList => Part<QBList<IDepositLineAdd>>();
    }

    public class IAppliedToTxnAdd : QBNode { public QStr TxnID => Part<QStr>(); public QAmt PaymentAmount => Part<QAmt>(); }
    public class QBORCheckPrint : QBNode { public QBool IsToBePrinted => Part<QBool>(); public QStr RefNumber => Part<QStr>(); }
    public class IBillPaymentCheckAdd : QBNode
    {
        public QBRef PayeeEntityRef => Part<QBRef>(); public QBRef APAccountRef => Part<QBRef>(); public QDate TxnDate => Part<QDate>();
        public QBRef BankAccountRef => Part<QBRef>(); public QBORCheckPrint ORCheckPrint => Part<QBORCheckPrint>(); public QStr Memo => Part<QStr>();
        public QBList<IAppliedToTxnAdd> AppliedToTxnAddList => Part<QBList<IAppliedToTxnAdd>>();
    }
    public class IBillPaymentCreditCardAdd : QBNode
    {
        public QBRef PayeeEntityRef => Part<QBRef>(); public QBRef APAccountRef => Part<QBRef>(); public QDate TxnDate => Part<QDate>();
        public QBRef CreditCardAccountRef => Part<QBRef>(); public QStr RefNumber => Part<QStr>(); public QStr Memo => Part<QStr>();
        public QBList<IAppliedToTxnAdd> AppliedToTxnAddList => Part<QBList<IAppliedToTxnAdd>>();
    }
    public class QBORApplyPayment : QBNode
    {
        public QBool IsAutoApply => Part<QBool>();
        public QBList<IAppliedToTxnAdd> AppliedToTxnAddList => Part<QBList<IAppliedToTxnAdd>>();
    }
    public class IReceivePaymentAdd : QBNode
    {
        public QBRef CustomerRef => Part<QBRef>(); public QBRef ARAccountRef => Part<QBRef>(); public QDate TxnDate => Part<QDate>();
        public QStr RefNumber => Part<QStr>(); public QAmt TotalAmount => Part<QAmt>(); public QBRef PaymentMethodRef => Part<QBRef>();
        public QStr Memo => Part<QStr>(); public QBRef DepositToAccountRef => Part<QBRef>();
        public QBORApplyPayment ORApplyPayment => Part<QBORApplyPayment>();
    }
    public class IClearedStatusMod : QBNode
    {
        public QStr TxnID => Part<QStr>(); public QEn<ENClearedStatus> ClearedStatus => Part<QEn<ENClearedStatus>>();
    }

    public class QBLineAdd : QBNode
    {
        public QBRef ItemRef => Part<QBRef>(); public QStr Desc => Part<QStr>(); public QAmt Quantity => Part<QAmt>(); public QAmt Amount => Part<QAmt>();
        public QBRef ClassRef => Part<QBRef>(); public QBRef OverrideItemAccountRef => Part<QBRef>(); public QBRef SalesTaxCodeRef => Part<QBRef>();
    }
    public class IORInvoiceLineAdd : QBNode { public QBLineAdd InvoiceLineAdd => Part<QBLineAdd>(); }
    public class IORSalesReceiptLineAdd : QBNode { public QBLineAdd SalesReceiptLineAdd => Part<QBLineAdd>(); }
    public class IORCreditMemoLineAdd : QBNode { public QBLineAdd CreditMemoLineAdd => Part<QBLineAdd>(); }
    public class QBSalesAdd : QBNode
    {
        public QBRef CustomerRef => Part<QBRef>(); public QBRef ClassRef => Part<QBRef>(); public QBRef ARAccountRef => Part<QBRef>();
        public QDate TxnDate => Part<QDate>(); public QStr RefNumber => Part<QStr>(); public QBAddress BillAddress => Part<QBAddress>();
        public QBAddress ShipAddress => Part<QBAddress>(); public QStr PONumber => Part<QStr>(); public QDate DueDate => Part<QDate>();
        public QBRef ShipMethodRef => Part<QBRef>(); public QStr Memo => Part<QStr>(); public QBool IsTaxIncluded => Part<QBool>();
        public QBRef SalesTaxCodeRef => Part<QBRef>();
    }
    public class IInvoiceAdd : QBSalesAdd { public QBList<IORInvoiceLineAdd> ORInvoiceLineAddList => Part<QBList<IORInvoiceLineAdd>>(); }
    public class ICreditMemoAdd : QBSalesAdd { public QBList<IORCreditMemoLineAdd> ORCreditMemoLineAddList => Part<QBList<IORCreditMemoLineAdd>>(); }
    public class QBSalesTaxLineAdd : QBNode { public QBRef AccountRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>(); }
    public class ISalesReceiptAdd : QBSalesAdd
    {
        public QBRef PaymentMethodRef => Part<QBRef>(); public QBRef DepositToAccountRef => Part<QBRef>();
        public QBSalesTaxLineAdd SalesTaxLineAdd => Part<QBSalesTaxLineAdd>();
        public QBList<IORSalesReceiptLineAdd> ORSalesReceiptLineAddList => Part<QBList<IORSalesReceiptLineAdd>>();
    }

    public class QBJournalLine : QBNode
    {
        public QBRef AccountRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>(); public QStr Memo => Part<QStr>();
        public QBRef EntityRef => Part<QBRef>(); public QBRef ClassRef => Part<QBRef>();
        public QEn<ENBillableStatus> BillableStatus => Part<QEn<ENBillableStatus>>();
    }
    public class IORJournalLine : QBNode
    {
        public QBJournalLine JournalDebitLine => Part<QBJournalLine>(); public QBJournalLine JournalCreditLine => Part<QBJournalLine>();
    }
    public class IJournalEntryAdd : QBNode
    {
        public QDate TxnDate => Part<QDate>(); public QStr RefNumber => Part<QStr>(); public QBool IsAdjustment => Part<QBool>();
        public QBList<IORJournalLine> ORJournalLineList => Part<QBList<IORJournalLine>>();
    }

    public class QBNameAdd : QBNode
    {
        public QStr Name => Part<QStr>(); public QStr CompanyName => Part<QStr>(); public QStr Phone => Part<QStr>();
        public QStr Email => Part<QStr>(); public QStr AccountNumber => Part<QStr>();
    }
    public class ICustomerAdd : QBNameAdd { public QBRef ParentRef => Part<QBRef>(); public QBAddress BillAddress => Part<QBAddress>(); }
    public class IVendorAdd : QBNameAdd { public QBAddress VendorAddress => Part<QBAddress>(); }
    public class IVendorMod : IVendorAdd { public QStr ListID => Part<QStr>(); public QStr EditSequence => Part<QStr>(); }

    public class QBBillAdd : QBNode
    {
        public QBRef VendorRef => Part<QBRef>(); public QBRef APAccountRef => Part<QBRef>(); public QDate TxnDate => Part<QDate>();
        public QDate DueDate => Part<QDate>(); public QStr RefNumber => Part<QStr>(); public QBRef TermsRef => Part<QBRef>();
        public QStr Memo => Part<QStr>(); public QBool IsTaxIncluded => Part<QBool>(); public QBool AmountIncludesVAT => Part<QBool>();
        public QBRef SalesTaxCodeRef => Part<QBRef>();
        public QBList<IExpenseLineAdd> ExpenseLineAddList => Part<QBList<IExpenseLineAdd>>();
    }
    public class IBillAdd : QBBillAdd { }
    public class IVendorCreditAdd : QBBillAdd { }

    // ---------- returned objects ----------
    public class QBListRet : QBNode
    {
        public QStr ListID => Part<QStr>(); public QStr Name => Part<QStr>(); public QStr FullName => Part<QStr>();
        public QInt Sublevel => Part<QInt>();
    }
    public class IAccountRet : QBListRet { public QEn<ENAccountType> AccountType => Part<QEn<ENAccountType>>(); public QStr AccountNumber => Part<QStr>(); }
    public class IClassRet : QBListRet { }
    public class IEmployeeRet : QBNode { public QStr ListID => Part<QStr>(); public QStr Name => Part<QStr>(); public QStr AccountNumber => Part<QStr>(); }
    public class IOtherNameRet : QBNode { public QStr ListID => Part<QStr>(); public QStr Name => Part<QStr>(); public QStr AccountNumber => Part<QStr>(); }
    public class IVendorRet : QBListRet
    {
        public QStr AccountNumber => Part<QStr>(); public QStr EditSequence => Part<QStr>(); public QStr CompanyName => Part<QStr>();
        public QStr Email => Part<QStr>(); public QStr Phone => Part<QStr>(); public QBAddress VendorAddress => Part<QBAddress>();
        public QBList<QBRef> PrefillAccountRefList => Part<QBList<QBRef>>();
    }
    public class IDataExtRet : QBNode { public QStr OwnerID => Part<QStr>(); public QStr DataExtName => Part<QStr>(); public QStr DataExtValue => Part<QStr>(); }
    public class ICustomerRet : QBListRet
    {
        public QStr AccountNumber => Part<QStr>(); public QBAddress BillAddress => Part<QBAddress>();
        public QAmt Balance => Part<QAmt>(); public QAmt TotalBalance => Part<QAmt>();
        public QBList<IDataExtRet> DataExtRetList => Part<QBList<IDataExtRet>>();
    }
    public class ICompanyRet : QBNode
    {
        public QStr CompanyName => Part<QStr>(); public QStr LegalCompanyName => Part<QStr>(); public QBAddress LegalAddress => Part<QBAddress>();
        public QStr Phone => Part<QStr>(); public QStr Email => Part<QStr>();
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
        public IItemServiceRet ItemServiceRet => Part<IItemServiceRet>();
        public IItemInventoryRet ItemInventoryRet => Part<IItemInventoryRet>();
        public IItemInventoryAssemblyRet ItemInventoryAssemblyRet => Part<IItemInventoryAssemblyRet>();
        public IItemNonInventoryRet ItemNonInventoryRet => Part<IItemNonInventoryRet>();
        public IItemOtherChargeRet ItemOtherChargeRet => Part<IItemOtherChargeRet>();
        public IItemDiscountRet ItemDiscountRet => Part<IItemDiscountRet>();
        public IItemFixedAssetRet ItemFixedAssetRet => Part<IItemFixedAssetRet>();
        public IItemSubtotalRet ItemSubtotalRet => Part<IItemSubtotalRet>();
        public IItemGroupRet ItemGroupRet => Part<IItemGroupRet>();
        public IItemPaymentRet ItemPaymentRet => Part<IItemPaymentRet>();
        public IItemSalesTaxRet ItemSalesTaxRet => Part<IItemSalesTaxRet>();
        public IItemSalesTaxGroupRet ItemSalesTaxGroupRet => Part<IItemSalesTaxGroupRet>();
    }

    public class QBTxnRet : QBNode
    {
        public QStr TxnID => Part<QStr>(); public QDate TxnDate => Part<QDate>(); public QStr RefNumber => Part<QStr>(); public QStr Memo => Part<QStr>();
    }
    public class IExpenseLineRet : QBNode
    {
        public QBRef AccountRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>(); public QStr Memo => Part<QStr>();
        public QBRef CustomerRef => Part<QBRef>(); public QBRef ClassRef => Part<QBRef>();
        public QEn<ENBillableStatus> BillableStatus => Part<QEn<ENBillableStatus>>();
    }
    public class QBExpenseTxnRet : QBTxnRet
    {
        public QBRef AccountRef => Part<QBRef>(); public QBRef PayeeEntityRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>();
        public QBList<IExpenseLineRet> ExpenseLineRetList => Part<QBList<IExpenseLineRet>>();
    }
    public class ICheckRet : QBExpenseTxnRet { }
    public class ICreditCardChargeRet : QBExpenseTxnRet { }
    public class ICreditCardCreditRet : QBExpenseTxnRet { }
    public class IDepositRet : QBExpenseTxnRet { }
    public class IBillPaymentCheckRet : QBTxnRet { public QBRef PayeeEntityRef => Part<QBRef>(); public QBRef BankAccountRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>(); }
    public class IReceivePaymentRet : QBTxnRet
    {
        public QBRef CustomerRef => Part<QBRef>(); public QBRef ARAccountRef => Part<QBRef>(); public QAmt TotalAmount => Part<QAmt>();
        public QBRef DepositToAccountRef => Part<QBRef>();
    }
    public class IReceivePaymentToDepositRet : QBTxnRet
    {
        public QEn<ENTxnType> TxnType => Part<QEn<ENTxnType>>(); public QBRef CustomerRef => Part<QBRef>(); public QAmt Amount => Part<QAmt>();
    }
    public class QBBillToPay : QBTxnRet
    {
        public QEn<ENTxnType> TxnType => Part<QEn<ENTxnType>>(); public QBRef APAccountRef => Part<QBRef>();
        public QDate DueDate => Part<QDate>(); public QAmt AmountDue => Part<QAmt>();
    }
    public class QBORBillToPayRet : QBNode { public QBBillToPay BillToPay => Part<QBBillToPay>(); }
    public class IBillToPayRet : QBNode { public QBORBillToPayRet ORBillToPayRet => Part<QBORBillToPayRet>(); }
    public class IBillRet : QBTxnRet
    {
        public QBRef VendorRef => Part<QBRef>(); public QBRef APAccountRef => Part<QBRef>(); public QDate DueDate => Part<QDate>();
        public QAmt AmountDue => Part<QAmt>();
    }
    public class IVendorCreditRet : QBTxnRet
    {
        public QBRef VendorRef => Part<QBRef>(); public QBRef APAccountRef => Part<QBRef>(); public QAmt CreditAmount => Part<QAmt>();
    }
    public class IJournalEntryRet : QBTxnRet { }
    public class QBSalesRet : QBTxnRet
    {
        public QBRef CustomerRef => Part<QBRef>(); public QBRef ClassRef => Part<QBRef>(); public QDate DueDate => Part<QDate>();
        public QBRef ShipMethodRef => Part<QBRef>();
    }
    public class IInvoiceRet : QBSalesRet
    {
        public QBRef ARAccountRef => Part<QBRef>(); public QStr PONumber => Part<QStr>();
        public QAmt BalanceRemaining => Part<QAmt>(); public QAmt AppliedAmount => Part<QAmt>();
    }
    public class ICreditMemoRet : QBSalesRet
    {
        public QBRef ARAccountRef => Part<QBRef>(); public QStr PONumber => Part<QStr>();
        public QAmt CreditRemaining => Part<QAmt>(); public QAmt TotalAmount => Part<QAmt>();
    }
    public class ISalesReceiptRet : QBSalesRet
    {
        public QBRef DepositToAccountRef => Part<QBRef>(); public QBRef PaymentMethodRef => Part<QBRef>(); public QAmt TotalAmount => Part<QAmt>();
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
    public class IColTitle : QBNode { public QInt titleRow => Part<QInt>(); public QStr value => Part<QStr>(); }
    public class IColDesc : QBNode { public QInt colID => Part<QInt>(); public QBList<IColTitle> ColTitleList => Part<QBList<IColTitle>>(); }
    public class IColData : QBNode { public QInt colID => Part<QInt>(); public QStr value => Part<QStr>(); }
    public class IColDataList : QBList<IColData> { }
    public class QBDataRow : QBNode { public IColDataList ColDataList => Part<IColDataList>(); }
    public class IORReportData : QBNode { public QBDataRow DataRow => Part<QBDataRow>(); }
    public class QBReportData : QBNode { public QBList<IORReportData> ORReportDataList => Part<QBList<IORReportData>>(); }
    public class IReportRet : QBNode
    {
        public QStr ReportTitle => Part<QStr>(); public QStr ReportSubtitle => Part<QStr>();
        public QEn<ENReportBasis> ReportBasis => Part<QEn<ENReportBasis>>();
        public QInt NumRows => Part<QInt>(); public QInt NumColumns => Part<QInt>(); public QInt NumColTitleRows => Part<QInt>();
        public QBList<IColDesc> ColDescList => Part<QBList<IColDesc>>();
        public QBReportData ReportData => Part<QBReportData>();
    }
}
