// Stand-in for QuickBooks desktop behind Intuit's QBFC SDK: a company kept in a plain XML file (the elements are
// named like the qbXML objects they hold: AccountRet, VendorRet, CheckRet, ...). Queries answer from it, adds and mods
// change it and are saved back. The default company file is $QBFC_COMPANY_FILE, else SampleCompany.xml beside this assembly.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;

#if QBFC5
namespace Interop.QBFC5
#else
namespace QBFC8Lib
#endif
{
    internal class QBError : Exception
    {
        internal readonly int Code;
        internal QBError(int code, string message) : base(message) { Code = code; }
    }

    internal class Company
    {
        private XDocument doc;
        private string path;
        private XElement Root => doc.Root;
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        internal static string DefaultFile()
        {
            var env = Environment.GetEnvironmentVariable("QBFC_COMPANY_FILE");
            if (!string.IsNullOrEmpty(env)) return env;
            return Path.Combine(Path.GetDirectoryName(typeof(Company).Assembly.Location), "SampleCompany.xml");
        }

        internal static Company Open(string path)
        {
            var c = new Company { path = path };
            c.Load();
            return c;
        }

        // the file is read again for every request set, so sessions on the same file see each other's changes
        private void Load()
        {
            try { doc = XDocument.Load(path); }
            catch (Exception e)
            { throw new COMException("\"" + path + "\" is not a QuickBooks company file: " + e.Message, QBSessionManager.HrGeneral); }
        }

        // the qbXML versions the company's QuickBooks speaks; a Versions attribute overrides them (e.g. "CA2.0 CA3.0")
        internal string[] Versions() =>
            ((string)Root.Attribute("Versions") ?? "1.0 1.1 2.0 2.1 3.0 4.0 4.1 5.0 6.0 7.0 8.0").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

        // ---------------- request set ----------------
        internal IMsgSetResponse Run(IMsgSetRequest rq)
        {
            var res = new IMsgSetResponse();
            Load();
            bool changed = false;
            foreach (var r in rq.Requests)
            {
                var resp = new IResponse { Kind = r.Key };
                resp.Type.SetValue((ENResponseType)Enum.Parse(typeof(ENResponseType), "rt" + r.Key + "Rs"));
                try
                {
                    resp.Detail = Do(r.Key, r.Value.ToXml(r.Key));
                    if (!r.Key.EndsWith("Query")) changed = true;
                }
                catch (QBError e) { resp.StatusCode = e.Code; resp.StatusMessage = e.Message; }
                res.ResponseList.Entries.Add(resp);
                if (resp.StatusCode >= 3000 && rq.Attributes.OnError != ENRqOnError.roeContinue)
                {
                    if (rq.Attributes.OnError == ENRqOnError.roeRollback) { Load(); changed = false; }
                    break;
                }
            }
            if (changed) doc.Save(path);
            return res;
        }

        private object Do(string kind, XElement x)
        {
            switch (kind)
            {
                case "AccountQuery":
                    var types = x.Descendants("AccountType").Select(e => e.Value).ToList();
                    return ListAnswer("IAccountRetList", Filter(Root.Elements("AccountRet"), x, false)
                        .Where(a => types.Count == 0 || types.Contains(Text(a, "AccountType"))), x);
                case "CustomerQuery": return ListAnswer("ICustomerRetList", Filter(Root.Elements("CustomerRet"), x), x);
                case "VendorQuery": return ListAnswer("IVendorRetList", Filter(Root.Elements("VendorRet"), x), x);
                case "ClassQuery": return ListAnswer("IClassRetList", Filter(Root.Elements("ClassRet"), x), x);
                case "EmployeeQuery": return ListAnswer("IEmployeeRetList", Filter(Root.Elements("EmployeeRet"), x), x);
                case "OtherNameQuery": return ListAnswer("IOtherNameRetList", Filter(Root.Elements("OtherNameRet"), x), x);
                case "ItemQuery":
                    return ListAnswer("IORItemRetList", Filter(Items(), x).Select(i => new XElement("ORItemRet", i)), x, (n, e) =>
                        ((IORItemRet)n).ortype = (ENORItemRet)Enum.Parse(typeof(ENORItemRet), "orir" + e.Elements().First().Name.LocalName));
                case "CompanyQuery":
                    var co = Root.Element("CompanyRet") ?? throw NoMatch();
                    return QBNode.Load(typeof(ICompanyRet), co);
                case "BillToPayQuery":
                    var payee = Find("Entity", Text(x, "PayeeEntityRef/FullName"), "Bill To Pay Query");
                    return ListAnswer("IBillToPayRetList", Root.Elements("BillRet")
                        .Where(b => Same(Text(b, "VendorRef/FullName"), Name(payee)) && Number(b, "OpenAmount") > 0.005)
                        .Select(b => new XElement("BillToPayRet", new XElement("ORBillToPayRet", new XElement("BillToPay",
                            b.Element("TxnID"), new XElement("TxnType", "Bill"), b.Element("APAccountRef"), b.Element("TxnDate"),
                            b.Element("RefNumber"), b.Element("DueDate"), new XElement("AmountDue", Text(b, "OpenAmount")))))), x);
                case "BillQuery": return TxnAnswer("BillRet", x);
                case "CheckQuery": return TxnAnswer("CheckRet", x);
                case "CreditCardChargeQuery": return TxnAnswer("CreditCardChargeRet", x);
                case "CreditCardCreditQuery": return TxnAnswer("CreditCardCreditRet", x);
                case "DepositQuery": return TxnAnswer("DepositRet", x);
                case "CreditMemoQuery": return TxnAnswer("CreditMemoRet", x);
                case "VendorCreditQuery": return TxnAnswer("VendorCreditRet", x);
                case "JournalEntryQuery": return TxnAnswer("JournalEntryRet", x);
                case "InvoiceQuery": return TxnAnswer("InvoiceRet", x);
                case "SalesReceiptQuery": return TxnAnswer("SalesReceiptRet", x);
                case "ReceivePaymentToDepositQuery":
                    var undeposited = Name(DefaultAccount("OtherCurrentAsset", "Undeposited Funds"));
                    return ListAnswer("IReceivePaymentToDepositRetList", Root.Elements().Where(t =>
                            (t.Name == "ReceivePaymentRet" || t.Name == "SalesReceiptRet") && t.Element("DepositedTxnID") == null
                            && Same(Text(t, "DepositToAccountRef/FullName"), undeposited))
                        .Select(t => new XElement("ReceivePaymentToDepositRet", t.Element("TxnID"),
                            new XElement("TxnType", t.Name == "SalesReceiptRet" ? "SalesReceipt" : "ReceivePayment"),
                            t.Element("CustomerRef"), t.Element("TxnDate"), t.Element("RefNumber"), new XElement("Amount", Text(t, "TotalAmount")))), x);
                case "GeneralDetailReportQuery": return Report(x);
                case "ClearedStatusMod":
                    var txn = Txns().FirstOrDefault(t => Text(t, "TxnID") == Text(x, "TxnID"))
                        ?? throw new QBError(3120, "Object \"" + Text(x, "TxnID") + "\" specified in the request cannot be found.");
                    Set(txn, "ClearedStatus", Text(x, "ClearedStatus") ?? "Cleared");
                    Touch(txn);
                    return null;
                case "VendorMod":
                    var v = Root.Elements("VendorRet").FirstOrDefault(e => Text(e, "ListID") == Text(x, "ListID"))
                        ?? throw new QBError(3120, "Object \"" + Text(x, "ListID") + "\" specified in the request cannot be found.");
                    if (Text(v, "EditSequence") != Text(x, "EditSequence"))
                        throw new QBError(3200, "The provided edit sequence \"" + Text(x, "EditSequence") + "\" is out-of-date.");
                    var mod = new XElement("VendorRet", x.Elements().Where(e => e.Name != "ListID" && e.Name != "EditSequence"));
                    Resolve(mod, "Vendor");
                    foreach (var e in mod.Elements())
                    {
                        var old = v.Element(e.Name);
                        if (old == null) v.Add(e);
                        else if (!e.HasElements) old.Value = e.Value;
                        else foreach (var c in e.Elements()) Set(old, c.Name.LocalName, c.Value);
                    }
                    if (mod.Element("Name") != null) Set(v, "FullName", Text(v, "Name"));
                    Touch(v);
                    return QBNode.Load(typeof(IVendorRet), v);
                default:
                    if (kind.EndsWith("Add")) return Add(kind.Substring(0, kind.Length - 3), x);
                    throw new QBError(3000, "The request " + kind + " is not supported by this company file.");
            }
        }

        // ---------------- lists ----------------
        private IEnumerable<XElement> Items() => Root.Elements().Where(e => e.Name.LocalName.StartsWith("Item") && e.Name.LocalName.EndsWith("Ret"));

        private IEnumerable<XElement> Filter(IEnumerable<XElement> src, XElement q, bool sort = true)
        {
            var active = Text(q, ".//ActiveStatus") ?? "ActiveOnly";
            var from = Text(q, ".//FromName"); var to = Text(q, ".//ToName");
            var fromMod = Date(q, ".//FromModifiedDate"); var toMod = Date(q, ".//ToModifiedDate");
            var r = src.Where(e => active == "All" || (Text(e, "IsActive") != "false") == (active == "ActiveOnly"))
                .Where(e => from == null || string.Compare(Name(e), from, StringComparison.OrdinalIgnoreCase) >= 0)
                .Where(e => to == null || string.Compare(Name(e), to, StringComparison.OrdinalIgnoreCase) <= 0)
                .Where(e => fromMod == null || (Date(e, "TimeModified") ?? DateTime.MinValue) >= fromMod)
                .Where(e => toMod == null || (Date(e, "TimeModified") ?? DateTime.MinValue) <= toMod);
            if (sort) r = r.OrderBy(Name, StringComparer.OrdinalIgnoreCase);
            var max = Text(q, ".//MaxReturned");
            return max == null ? r : r.Take(int.Parse(max, Inv));
        }

        // a list answer: IncludeRetElement keeps only the named elements, OwnerID selects the custom fields
        private object ListAnswer(string listType, IEnumerable<XElement> found, XElement q, Action<QBNode, XElement> fix = null)
        {
            var incl = q.Elements("IncludeRetElement").Select(e => e.Value).ToList();
            var owners = q.Elements("OwnerID").Select(e => e.Value).ToList();
            var list = (QBListBase)Activator.CreateInstance(QbfcType(listType));
            foreach (var e in found)
            {
                var c = new XElement(e);
                if (incl.Count > 0) c.Elements().Where(k => !incl.Contains(k.Name.LocalName) && k.Name != "DataExtRet").Remove();
                c.Elements("DataExtRet").Where(d => !owners.Contains(Text(d, "OwnerID") ?? "0")).Remove();
                list.AddLoaded(c);
                fix?.Invoke((QBNode)list.Items[list.Items.Count - 1], c);
            }
            if (list.Items.Count == 0) throw NoMatch();
            list.IsReturned = true;
            return list;
        }

        // ---------------- transactions ----------------
        // per kind: main account, total, sign of the main posting (debit +), line elements, other-side account
        private static readonly Dictionary<string, (string main, string total, int sign, string lines, string other, string type)> Kinds =
            new Dictionary<string, (string, string, int, string, string, string)>
            {
                ["CheckRet"] = ("AccountRef", "Amount", -1, "ExpenseLineRet ItemLineRet", null, "Check"),
                ["CreditCardChargeRet"] = ("AccountRef", "Amount", -1, "ExpenseLineRet ItemLineRet", null, "Credit Card Charge"),
                ["CreditCardCreditRet"] = ("AccountRef", "Amount", 1, "ExpenseLineRet ItemLineRet", null, "Credit Card Credit"),
                ["DepositRet"] = ("DepositToAccountRef", "DepositTotal", 1, "DepositLineRet", null, "Deposit"),
                ["BillPaymentCheckRet"] = ("BankAccountRef", "Amount", -1, "", "APAccountRef", "Bill Payment"),
                ["BillPaymentCreditCardRet"] = ("CreditCardAccountRef", "Amount", -1, "", "APAccountRef", "Bill Payment"),
                ["ReceivePaymentRet"] = ("DepositToAccountRef", "TotalAmount", 1, "", "ARAccountRef", "Payment"),
                ["SalesReceiptRet"] = ("DepositToAccountRef", "TotalAmount", 1, "SalesReceiptLineRet", null, "Sales Receipt"),
                ["InvoiceRet"] = ("ARAccountRef", "Subtotal", 1, "InvoiceLineRet", null, "Invoice"),
                ["CreditMemoRet"] = ("ARAccountRef", "TotalAmount", -1, "CreditMemoLineRet", null, "Credit Memo"),
                ["BillRet"] = ("APAccountRef", "AmountDue", -1, "ExpenseLineRet ItemLineRet", null, "Bill"),
                ["VendorCreditRet"] = ("APAccountRef", "CreditAmount", 1, "ExpenseLineRet ItemLineRet", null, "Credit"),
                ["JournalEntryRet"] = (null, null, 0, "JournalDebitLine JournalCreditLine", null, "General Journal"),
            };

        private IEnumerable<XElement> Txns() => Root.Elements().Where(e => Kinds.ContainsKey(e.Name.LocalName));

        private List<(string acct, double amt, string memo, string name)> Postings(XElement t)
        {
            var k = Kinds[t.Name.LocalName];
            var ps = new List<(string, double, string, string)>();
            string who = Text(t, "PayeeEntityRef/FullName") ?? Text(t, "VendorRef/FullName") ?? Text(t, "CustomerRef/FullName");
            if (k.main != null) ps.Add((Text(t, k.main + "/FullName"), k.sign * Number(t, k.total), Text(t, "Memo"), who));
            if (k.other != null) ps.Add((Text(t, k.other + "/FullName"), -k.sign * Number(t, k.total), Text(t, "Memo"), who));
            foreach (var l in t.Elements().Where(e => k.lines.Split(' ').Contains(e.Name.LocalName)))
            {
                int sign = l.Name == "JournalDebitLine" ? 1 : l.Name == "JournalCreditLine" ? -1 : -k.sign;
                ps.Add((LineAccount(l), sign * Number(l, "Amount"), Text(l, "Memo") ?? Text(t, "Memo"), Text(l, "EntityRef/FullName") ?? who));
            }
            return ps;
        }

        private string LineAccount(XElement l) =>
            Text(l, "AccountRef/FullName") ?? Text(l, "OverrideItemAccountRef/FullName")
            ?? Text(Items().FirstOrDefault(i => Same(Name(i), Text(l, "ItemRef/FullName"))), "AccountRef/FullName");

        private object TxnAnswer(string ret, XElement q)
        {
            var from = Date(q, ".//FromTxnDate"); var to = Date(q, ".//ToTxnDate");
            var ents = q.Descendants("EntityFilter").Descendants("FullName").Select(e => Name(Find("Entity", e.Value, "query"))).ToList();
            var withKids = Text(q, ".//FullNameWithChildren");
            if (withKids != null) withKids = Name(Find("Entity", withKids, "query"));
            var accts = q.Descendants("AccountFilter").Descendants("FullName").Select(e => Name(Find("Account", e.Value, "query"))).ToList();
            var refs = q.Descendants("RefNumber").Where(e => e.Parent.Name != "RefNumberFilter").Select(e => e.Value).ToList();
            var match = Text(q, ".//RefNumberFilter/MatchCriterion"); var refPart = Text(q, ".//RefNumberFilter/RefNumber");
            var paid = Text(q, ".//PaidStatus") ?? "All";
            bool lines = Text(q, "IncludeLineItems") == "true";
            var found = Root.Elements(ret).Where(t =>
            {
                var d = Date(t, "TxnDate"); var rn = Text(t, "RefNumber") ?? "";
                var names = Postings(t).Select(p => p.name).Where(n => n != null).ToList();
                return (from == null || d >= from) && (to == null || d <= to)
                    && (ents.Count == 0 || names.Any(n => ents.Any(e => Same(e, n))))
                    && (withKids == null || names.Any(n => Same(n, withKids) || n.StartsWith(withKids + ":", StringComparison.OrdinalIgnoreCase)))
                    && (accts.Count == 0 || Postings(t).Any(p => accts.Any(a => Same(a, p.acct))))
                    && (refs.Count == 0 || refs.Contains(rn))
                    && (refPart == null || (match == "StartsWith" ? rn.StartsWith(refPart) : match == "EndsWith" ? rn.EndsWith(refPart) : rn.Contains(refPart)))
                    && (paid == "All" || (Text(t, "IsPaid") == "true") == (paid == "PaidOnly"));
            }).OrderBy(t => Date(t, "TxnDate")).Select(t =>
            {
                var c = View(t);
                if (!lines) c.Elements().Where(e => e.Name.LocalName.EndsWith("LineRet")).Remove();
                return c;
            });
            return ListAnswer("I" + ret + "List", found, q);
        }

        // a deposit is answered with its account, total and lines under the names the check answer uses
        private static XElement View(XElement t)
        {
            var c = new XElement(t);
            if (t.Name != "DepositRet") return c;
            c.Add(new XElement("AccountRef", t.Element("DepositToAccountRef")?.Elements()), new XElement("Amount", Text(t, "DepositTotal")));
            var payer = t.Elements("DepositLineRet").Select(l => l.Element("EntityRef")).FirstOrDefault(e => e != null);
            if (payer != null) c.Add(new XElement("PayeeEntityRef", payer.Elements()));
            foreach (var l in t.Elements("DepositLineRet"))
                c.Add(new XElement("ExpenseLineRet", l.Element("AccountRef"), l.Element("Amount"), l.Element("Memo"), l.Element("ClassRef")));
            return c;
        }

        // ---------------- report ----------------
        private static readonly string[] ColTitles = { "Type", "Date", "Num", "Name", "Memo", "Clr", "Split", "Amount", "TxnID" };
        private static readonly Dictionary<string, int> ColOf = new Dictionary<string, int>
        {
            ["TxnType"] = 0, ["Date"] = 1, ["TxnDate"] = 1, ["RefNumber"] = 2, ["Name"] = 3, ["Memo"] = 4,
            ["ClearedStatus"] = 5, ["Clear"] = 5, ["SplitAccount"] = 6, ["Split"] = 6, ["Amount"] = 7, ["TxnID"] = 8,
        };

        private object Report(XElement q)
        {
            var accts = q.Descendants("ReportAccountFilter").Descendants("FullName")
                .Select(e => Find("Account", e.Value, "General Detail Report Query")).ToList();
            var from = Date(q, ".//FromReportDate"); var to = Date(q, ".//ToReportDate");
            var cols = q.Elements("IncludeColumn").Select(e => ColOf.TryGetValue(e.Value, out var i) ? i : -1).Where(i => i >= 0).Distinct().OrderBy(i => i).ToList();
            if (cols.Count == 0) cols = Enumerable.Range(0, 8).ToList();
            var rep = new XElement("ReportRet", new XElement("ReportTitle", "Transaction Detail By Account"),
                new XElement("ReportSubtitle", (from?.ToString("MMMM d, yyyy", Inv) ?? "All") + (to == null ? "" : " - " + to.Value.ToString("MMMM d, yyyy", Inv))),
                new XElement("ReportBasis", "Accrual"));
            var data = new XElement("ReportData");
            for (int i = 0; i < cols.Count; i++)
                rep.Add(new XElement("ColDesc", new XElement("colID", i + 1), new XElement("ColTitle", new XElement("titleRow", 1), new XElement("value", ColTitles[cols[i]]))));
            int rows = 0;
            foreach (var t in Txns().Where(t => (from == null || Date(t, "TxnDate") >= from) && (to == null || Date(t, "TxnDate") <= to)).OrderBy(t => Date(t, "TxnDate")))
            {
                var ps = Postings(t);
                foreach (var p in ps)
                {
                    var acct = accts.FirstOrDefault(a => Same(Name(a), p.acct));
                    if (acct == null) continue;
                    var others = ps.Select(o => o.acct).Where(o => o != null && !Same(o, p.acct)).Distinct().ToList();
                    var cleared = Text(t, "ClearedStatus");
                    bool credit = new[] { "CreditCard", "AccountsPayable", "OtherCurrentLiability", "LongTermLiability", "Equity", "Income", "OtherIncome" }.Contains(Text(acct, "AccountType"));
                    string[] v = { Kinds[t.Name.LocalName].type, Text(t, "TxnDate"), Text(t, "RefNumber"), p.name, p.memo,
                        cleared == "Cleared" ? "\u221A" : cleared == "Reconciled" ? "R" : cleared == "Pending" ? "*" : "",
                        others.Count == 1 ? others[0] : others.Count > 1 ? "-SPLIT-" : "",
                        ((credit ? -1 : 1) * p.amt).ToString("0.00", Inv), Text(t, "TxnID") };
                    var row = new XElement("DataRow", new XElement("RowData", new XElement("rowType", "account"), new XElement("value", Name(acct))));
                    for (int i = 0; i < cols.Count; i++)
                        if (!string.IsNullOrEmpty(v[cols[i]])) row.Add(new XElement("ColData", new XElement("colID", i + 1), new XElement("value", v[cols[i]])));
                    data.Add(new XElement("ORReportData", row));
                    rows++;
                }
            }
            // A report with no rows carries no ReportData.
            rep.Add(new XElement("NumRows", rows), new XElement("NumColumns", cols.Count), new XElement("NumColTitleRows", 1), rows > 0 ? data : null);
            return QBNode.Load(typeof(IReportRet), rep);
        }

        // ---------------- adds ----------------
        private object Add(string what, XElement x)
        {
            var label = Label(what);
            var r = new XElement(what + "Ret", Flatten(x.Elements()));
            bool isList = what == "Customer" || what == "Vendor";
            r.AddFirst(new XElement(isList ? "ListID" : "TxnID", NewId(isList)), new XElement("TimeCreated", Now()), new XElement("TimeModified", Now()), new XElement("EditSequence", Stamp()));
            if (!isList && r.Element("TxnDate") == null) r.Add(new XElement("TxnDate", DateTime.Today.ToString("yyyy-MM-dd")));
            Resolve(r, label);
            Kinds.TryGetValue(r.Name.LocalName, out var k);
            if (k.main != null && k.other == null && r.Element(k.main) == null && what != "SalesReceipt")
            {
                string dflt = k.main == "APAccountRef" ? "AccountsPayable" : k.main == "ARAccountRef" ? "AccountsReceivable" : null;
                if (dflt == null) throw Required(label, k.main);
                r.Add(Ref(k.main, DefaultAccount(dflt, null)));
            }
            if (k.lines != null && k.total != null && k.other == null && what != "ReceivePayment")
                Set(r, k.total, Amt(r.Elements().Where(e => k.lines.Split(' ').Contains(e.Name.LocalName)).Sum(l => LineAmount(l))));
            switch (what)
            {
                case "Check": case "CreditCardCharge": case "CreditCardCredit":
                    Set(r, "ClearedStatus", "NotCleared"); break;
                case "Deposit":
                    foreach (var l in r.Elements("DepositLineRet").Where(l => l.Element("PaymentTxnID") != null))
                    {
                        var pay = Root.Elements().FirstOrDefault(t => (t.Name == "ReceivePaymentRet" || t.Name == "SalesReceiptRet")
                            && Text(t, "TxnID") == Text(l, "PaymentTxnID") && t.Element("DepositedTxnID") == null)
                            ?? throw new QBError(3120, "Object \"" + Text(l, "PaymentTxnID") + "\" specified in the request cannot be found.");
                        Set(l, "Amount", Text(pay, "TotalAmount"));
                        l.Add(new XElement("EntityRef", pay.Element("CustomerRef")?.Elements()), new XElement("AccountRef", pay.Element("DepositToAccountRef")?.Elements()));
                        pay.Add(new XElement("DepositedTxnID", Text(r, "TxnID")));
                    }
                    Set(r, "DepositTotal", Amt(r.Elements("DepositLineRet").Sum(l => Number(l, "Amount"))));
                    Set(r, "ClearedStatus", "NotCleared"); break;
                case "BillPaymentCheck": case "BillPaymentCreditCard":
                    if (r.Element("PayeeEntityRef") == null) throw Required(label, "PayeeEntityRef");
                    if (r.Element(k.main) == null) throw Required(label, k.main);
                    if (r.Element("APAccountRef") == null) r.Add(Ref("APAccountRef", DefaultAccount("AccountsPayable", null)));
                    Set(r, "Amount", Amt(Apply(r, "BillRet", "OpenAmount", null)));
                    Set(r, "ClearedStatus", "NotCleared"); break;
                case "ReceivePayment":
                    if (r.Element("CustomerRef") == null) throw Required(label, "CustomerRef");
                    if (r.Element("ARAccountRef") == null) r.Add(Ref("ARAccountRef", DefaultAccount("AccountsReceivable", null)));
                    if (r.Element("DepositToAccountRef") == null) r.Add(Ref("DepositToAccountRef", DefaultAccount("OtherCurrentAsset", "Undeposited Funds")));
                    Set(r, "TotalAmount", Amt(Number(r, "TotalAmount")));
                    Set(r, "UnusedPayment", Amt(Number(r, "TotalAmount") - Apply(r, "InvoiceRet", "BalanceRemaining", Text(r, "IsAutoApply") == "true" ? Number(r, "TotalAmount") : (double?)null)));
                    Set(r, "ClearedStatus", "NotCleared"); break;
                case "Invoice":
                    if (r.Element("CustomerRef") == null) throw Required(label, "CustomerRef");
                    if (r.Element("DueDate") == null) r.Add(new XElement("DueDate", Text(r, "TxnDate")));
                    Set(r, "AppliedAmount", "0.00"); Set(r, "BalanceRemaining", Text(r, "Subtotal")); Set(r, "IsPaid", "false"); break;
                case "SalesReceipt":
                    if (r.Element("CustomerRef") == null) throw Required(label, "CustomerRef");
                    if (r.Element("DepositToAccountRef") == null) r.Add(Ref("DepositToAccountRef", DefaultAccount("OtherCurrentAsset", "Undeposited Funds")));
                    if (r.Element("DueDate") == null) r.Add(new XElement("DueDate", Text(r, "TxnDate")));
                    break;
                case "CreditMemo":
                    if (r.Element("CustomerRef") == null) throw Required(label, "CustomerRef");
                    if (r.Element("DueDate") == null) r.Add(new XElement("DueDate", Text(r, "TxnDate")));
                    Set(r, "CreditRemaining", Text(r, "TotalAmount")); break;
                case "Bill": case "VendorCredit":
                    if (r.Element("VendorRef") == null) throw Required(label, "VendorRef");
                    if (what == "Bill")
                    {
                        if (r.Element("DueDate") == null) r.Add(new XElement("DueDate", Text(r, "TxnDate")));
                        Set(r, "OpenAmount", Text(r, "AmountDue")); Set(r, "IsPaid", Number(r, "AmountDue") > 0.005 ? "false" : "true");
                    }
                    break;
                case "JournalEntry":
                    var dr = r.Elements("JournalDebitLine").Sum(l => Number(l, "Amount")); var cr = r.Elements("JournalCreditLine").Sum(l => Number(l, "Amount"));
                    if (!r.Elements().Any(e => e.Name.LocalName.StartsWith("Journal"))) throw Required(label, "JournalDebitLine");
                    if (Math.Abs(dr - cr) > 0.005)
                        throw new QBError(3180, "There was an error when saving a General Journal transaction.  QuickBooks error message: The transaction is not in balance.  Make sure the amounts in the debit column equal the amounts in the credit column.");
                    break;
                case "Customer": case "Vendor":
                    var name = Text(r, "Name");
                    if (string.IsNullOrEmpty(name)) throw Required(label, "Name");
                    if (name.Length > 41) throw new QBError(3070, "The string \"" + name + "\" in the field \"Name\" is too long.");
                    var parent = r.Element("ParentRef");
                    var full = parent == null ? name : Text(parent, "FullName") + ":" + name;
                    if (Find("Entity", full, null) != null) throw new QBError(3100, "The name \"" + full + "\" of the list element is already in use.");
                    var level = parent == null ? 0 : (int)Number(Find("Customer", Text(parent, "FullName"), label), "Sublevel") + 1;
                    r.Element("Name").AddAfterSelf(new XElement("FullName", full), new XElement("IsActive", "true"), new XElement("Sublevel", level));
                    if (what == "Customer") r.Add(new XElement("Balance", "0.00"), new XElement("TotalBalance", "0.00"));
                    break;
                default:
                    throw new QBError(3000, "The request " + what + "Add is not supported by this company file.");
            }
            Root.Add(r);
            var t = QbfcType("I" + what + "Ret");
            return t == null ? null : QBNode.Load(t, View(r));
        }

        // applies a payment to bills or invoices: the listed ones (AppliedToTxnRet), else oldest first up to autoAmount
        private double Apply(XElement pay, string kind, string open, double? autoAmount)
        {
            double total = 0;
            var entity = Text(pay, "PayeeEntityRef/FullName") ?? Text(pay, "CustomerRef/FullName");
            var list = pay.Elements("AppliedToTxnRet").Select(a => (a, Root.Elements(kind).FirstOrDefault(t => Text(t, "TxnID") == Text(a, "TxnID")))).ToList();
            foreach (var (a, t) in list)
                if (t == null || Number(t, open) <= 0.005)
                    throw new QBError(3120, "Object \"" + Text(a, "TxnID") + "\" specified in the request cannot be found.");
            if (list.Count == 0 && autoAmount != null)
                foreach (var t in Root.Elements(kind).Where(t => Same(Text(t, "CustomerRef/FullName") ?? Text(t, "VendorRef/FullName"), entity) && Number(t, open) > 0.005).OrderBy(t => Date(t, "TxnDate")))
                {
                    if (autoAmount - total <= 0.005) break;
                    var a = new XElement("AppliedToTxnRet", t.Element("TxnID"), new XElement("PaymentAmount", Amt(Math.Min(Number(t, open), autoAmount.Value - total))));
                    pay.Add(a); list.Add((a, t)); total += Number(a, "PaymentAmount");
                }
            else
                foreach (var (a, t) in list)
                {
                    if (a.Element("PaymentAmount") == null) a.Add(new XElement("PaymentAmount", Text(t, open)));
                    total += Number(a, "PaymentAmount");
                }
            foreach (var (a, t) in list)
            {
                Set(t, open, Amt(Number(t, open) - Number(a, "PaymentAmount")));
                if (kind == "InvoiceRet") Set(t, "AppliedAmount", Amt(Number(t, "AppliedAmount") - Number(a, "PaymentAmount")));
                Set(t, "IsPaid", Number(t, open) <= 0.005 ? "true" : "false");
                a.Add(new XElement("TxnType", kind == "BillRet" ? "Bill" : "Invoice"));
                Touch(t);
            }
            return total;
        }

        private double LineAmount(XElement l)
        {
            if (l.Element("Amount") == null && l.Element("Quantity") != null)
            {
                var price = Number(Items().FirstOrDefault(i => Same(Name(i), Text(l, "ItemRef/FullName"))), "SalesPrice");
                l.Add(new XElement("Amount", Amt(price * Number(l, "Quantity"))));
            }
            return Number(l, "Amount");
        }

        private static IEnumerable<XElement> Flatten(IEnumerable<XElement> src)
        {
            foreach (var e in src)
            {
                var n = e.Name.LocalName;
                if ((n.StartsWith("OR") && n.Length > 2 && char.IsUpper(n[2])) || n == "DepositInfo" || n == "PaymentLine")
                    foreach (var f in Flatten(e.Elements())) yield return f;
                else
                    yield return new XElement(n.EndsWith("LineAdd") ? n.Substring(0, n.Length - 3) + "Ret" : n == "AppliedToTxnAdd" ? "AppliedToTxnRet" : n,
                        e.HasElements ? (object)Flatten(e.Elements()).ToList() : e.Value);
            }
        }

        // every reference must name an existing list object (3140 otherwise); the stored reference gets its ListID
        private static readonly Dictionary<string, string> RefKinds = new Dictionary<string, string>
        {
            ["AccountRef"] = "Account", ["DepositToAccountRef"] = "Account", ["APAccountRef"] = "Account", ["ARAccountRef"] = "Account",
            ["BankAccountRef"] = "Account", ["CreditCardAccountRef"] = "Account", ["OverrideItemAccountRef"] = "Account",
            ["PayeeEntityRef"] = "Entity", ["EntityRef"] = "Entity", ["VendorRef"] = "Vendor", ["CustomerRef"] = "Customer",
            ["ParentRef"] = "Customer", ["ClassRef"] = "Class", ["ItemRef"] = "Item", ["SalesTaxCodeRef"] = "SalesTaxCode",
            ["TermsRef"] = "Terms", ["ShipMethodRef"] = "ShipMethod", ["PaymentMethodRef"] = "PaymentMethod",
        };

        private void Resolve(XElement r, string label)
        {
            foreach (var e in r.Descendants().Where(e => RefKinds.ContainsKey(e.Name.LocalName)).ToList())
            {
                var obj = Find(RefKinds[e.Name.LocalName], Text(e, "FullName") ?? "", label);
                e.ReplaceWith(Ref(e.Name.LocalName, obj));
            }
        }

        private XElement Find(string kind, string name, string label)
        {
            IEnumerable<XElement> src;
            switch (kind)
            {
                case "Entity": src = Root.Elements().Where(e => e.Name == "VendorRet" || e.Name == "CustomerRet" || e.Name == "EmployeeRet" || e.Name == "OtherNameRet"); break;
                case "Item": src = Items(); break;
                case "Terms": src = Root.Elements().Where(e => e.Name == "StandardTermsRet" || e.Name == "DateDrivenTermsRet"); break;
                default: src = Root.Elements(kind + "Ret"); break;
            }
            var found = src.FirstOrDefault(e => Same(Name(e), name));
            if (found == null && label != null)
                throw new QBError(3140, "There is an invalid reference to QuickBooks " + Label(kind) + " \"" + name + "\" in the " + label
                    + ".  QuickBooks error message: Invalid argument.  The specified record does not exist in the list.");
            return found;
        }

        private XElement DefaultAccount(string type, string name) =>
            Root.Elements("AccountRet").FirstOrDefault(a => Text(a, "AccountType") == type && (name == null || Same(Name(a), name)))
            ?? throw new QBError(3140, "There is an invalid reference to QuickBooks Account \"" + (name ?? type) + "\".  QuickBooks error message: Invalid argument.  The specified record does not exist in the list.");

        private static XElement Ref(string refName, XElement obj) =>
            new XElement(refName, new XElement("ListID", Text(obj, "ListID")), new XElement("FullName", Name(obj)));

        // ---------------- helpers ----------------
        private static string Label(string kind)
        {
            switch (kind)
            {
                case "Entity": return "Entity";
                case "CreditCardCharge": return "Credit Card Charge";
                case "CreditCardCredit": return "Credit Card Credit";
                case "BillPaymentCheck": return "Bill Payment Check";
                case "BillPaymentCreditCard": return "Bill Payment Credit Card";
                case "ReceivePayment": return "Receive Payment";
                case "SalesReceipt": return "Sales Receipt";
                case "CreditMemo": return "Credit Memo";
                case "VendorCredit": return "Vendor Credit";
                case "JournalEntry": return "Journal Entry";
                case "SalesTaxCode": return "Sales Tax Code";
                case "ShipMethod": return "Ship Method";
                case "PaymentMethod": return "Payment Method";
                default: return kind;
            }
        }

        private static QBError NoMatch() => new QBError(1, "A query request did not find a matching object in QuickBooks");
        private static QBError Required(string label, string field) =>
            new QBError(3180, "There was an error when saving a " + label + ".  QuickBooks error message: The field \"" + field + "\" is required.");

        internal static string Name(XElement e) => Text(e, "FullName") ?? Text(e, "Name");
        private static bool Same(string a, string b) => a != null && b != null && string.Equals(a.Trim(), b.Trim(), StringComparison.OrdinalIgnoreCase);
        private static string Text(XElement e, string path)
        {
            if (e == null) return null;
            if (path.StartsWith(".//"))
            {
                var parts = path.Substring(3).Split(new[] { '/' }, 2);
                return e.Descendants(parts[0]).Select(d => parts.Length > 1 ? Text(d, parts[1]) : d.Value).FirstOrDefault(v => v != null);
            }
            foreach (var p in path.Split('/')) { e = e.Element(p); if (e == null) return null; }
            return e.Value;
        }
        private static double Number(XElement e, string path) => double.TryParse(Text(e, path), NumberStyles.Float, Inv, out var d) ? d : 0;
        private static DateTime? Date(XElement e, string path) => DateTime.TryParse(Text(e, path), Inv, DateTimeStyles.None, out var d) ? d.Date : (DateTime?)null;
        private static string Amt(double d) => Math.Round(d, 2).ToString("0.00", Inv);
        private static void Set(XElement e, string name, string value) { var c = e.Element(name); if (c == null) e.Add(new XElement(name, value)); else c.Value = value; }
        private static string Now() => DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", Inv);
        private static string Stamp() => ((long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds).ToString(Inv);
        private void Touch(XElement e) { Set(e, "TimeModified", Now()); Set(e, "EditSequence", Stamp()); }

        private string NewId(bool list)
        {
            int n = (int?)Root.Attribute("NextID") ?? 1000;
            Root.SetAttributeValue("NextID", n + 1);
            return (list ? n.ToString("X8") : n.ToString("X")) + "-" + Stamp();
        }

        private static Type QbfcType(string name) => typeof(Company).Assembly.GetType(typeof(Company).Namespace + "." + name);
    }
}
