// Stand-in for Intuit's QBFC SDK (COM interop Interop.QBFC5 / QBFC8Lib) and the QuickBooks desktop it talks to:
// the session manager, the request/response message sets and the value, reference and list wrappers.
// Compiled twice: with QBFC5 defined as namespace Interop.QBFC5, otherwise as QBFC8Lib. Company.cs is the QuickBooks side.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Xml.Linq;

#if QBFC5
namespace Interop.QBFC5
#else
namespace QBFC8Lib
#endif
{
    /// <summary>A part of a request or a returned object. Builders create their parts on first use;
    /// returned objects (IsReturned) give Nothing for the parts QuickBooks did not send.</summary>
    public class QBNode
    {
        internal readonly Dictionary<string, QBNode> Parts = new Dictionary<string, QBNode>();
        internal bool IsReturned;

        protected T Part<T>([CallerMemberName] string n = null) where T : QBNode, new()
        {
            if (Parts.TryGetValue(n, out var k)) return (T)k;
            if (IsReturned) return null;
            var t = new T(); Parts[n] = t; return t;
        }

        // request or ret -> qbXML element; lists become repeated elements named without "List"
        internal XElement ToXml(string name)
        {
            var e = new XElement(name);
            if (this is QBValueBase v) { e.Value = v.Text; return e; }
            foreach (var kv in Parts)
            {
                if (kv.Value is QBListBase l)
                    foreach (var item in l.Items)
                    {
                        if (!(item is QBNode n)) e.Add(new XElement(l.ItemName(kv.Key), QBValueBase.Format(item)));
                        else { var c = n.ToXml(l.ItemName(kv.Key)); if (c.HasElements || n is QBValueBase) e.Add(c); }
                    }
                else if (kv.Value is QBValueBase vb) { if (vb.IsSet) e.Add(vb.ToXml(kv.Key)); }
                else { var c = kv.Value.ToXml(kv.Key); if (c.HasElements) e.Add(c); }
            }
            return e;
        }

        // qbXML element -> returned object, by property name (a repeated element X fills the property XList)
        internal static QBNode Load(Type t, XElement e)
        {
            var n = (QBNode)Activator.CreateInstance(t);
            n.Fill(e);
            return n;
        }

        internal void Fill(XElement e)
        {
            IsReturned = true;
            if (this is QBValueBase v) { v.Parse(e.Value); return; }
            var t = GetType();
            foreach (var c in e.Elements())
            {
                string nm = c.Name.LocalName;
                var p = t.GetProperty(nm);
                if (p != null && typeof(QBNode).IsAssignableFrom(p.PropertyType) && !typeof(QBListBase).IsAssignableFrom(p.PropertyType))
                { Parts[nm] = Load(p.PropertyType, c); continue; }
                p = t.GetProperty(nm + "List");
                if (p == null || !typeof(QBListBase).IsAssignableFrom(p.PropertyType)) continue;
                if (!Parts.TryGetValue(nm + "List", out var l)) Parts[nm + "List"] = l = (QBNode)Activator.CreateInstance(p.PropertyType);
                ((QBListBase)l).AddLoaded(c);
            }
        }
    }

    public abstract class QBValueBase : QBNode
    {
        internal bool IsSet;
        internal abstract string Text { get; }
        internal abstract void Parse(string s);
        internal static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        internal static string Format(object o)
        {
            switch (o)
            {
                case null: return "";
                case DateTime d: return d.TimeOfDay == TimeSpan.Zero ? d.ToString("yyyy-MM-dd", Inv) : d.ToString("yyyy-MM-ddTHH:mm:ss", Inv);
                case double x: return x.ToString("0.00###", Inv);
                case bool b: return b ? "true" : "false";
                case Enum en: return EnumText(en);
                default: return Convert.ToString(o, Inv);
            }
        }

        // qbXML spelling of an enum value: atCreditCard -> CreditCard
        internal static string EnumText(Enum en)
        {
            var t = en.GetType();
            foreach (var nm in Enum.GetNames(t))
                if (Equals(Enum.Parse(t, nm), en) && nm.Length > 1 && char.IsLower(nm[0]))
                {
                    int i = 0; while (i < nm.Length && char.IsLower(nm[i])) i++;
                    if (i < nm.Length) return nm.Substring(i);
                }
            return en.ToString();
        }

        internal static object ParseAs(Type t, string s)
        {
            s = s ?? "";
            if (t == typeof(string)) return s;
            if (t == typeof(double)) return double.Parse(s, NumberStyles.Float, Inv);
            if (t == typeof(int)) return int.Parse(s, Inv);
            if (t == typeof(bool)) return s.Trim().ToLowerInvariant() == "true";
            if (t == typeof(DateTime)) return DateTime.Parse(s, Inv, DateTimeStyles.None);
            if (t.IsEnum)
            {
                foreach (var nm in Enum.GetNames(t))
                {
                    int i = 0; while (i < nm.Length && char.IsLower(nm[i])) i++;
                    if (string.Equals(nm, s, StringComparison.OrdinalIgnoreCase) || string.Equals(nm.Substring(i), s, StringComparison.OrdinalIgnoreCase))
                        return Enum.Parse(t, nm);
                }
                return Enum.ToObject(t, int.Parse(s, Inv));
            }
            return Convert.ChangeType(s, t, Inv);
        }
    }

    /// <summary>A value wrapper (string, amount, date, boolean, integer or enum).</summary>
    public class QBValue<T> : QBValueBase
    {
        internal T Value;
        public void SetValue(T value) { Value = value; IsSet = true; }
        public T GetValue() => Value;
        public string GetAsString() => Text;
        public bool IsEmpty() => !IsSet;
        internal override string Text => IsSet ? Format(Value) : "";
        internal override void Parse(string s) { Value = (T)ParseAs(typeof(T), s); IsSet = true; }
    }

    public class QStr : QBValue<string> { }
    public class QAmt : QBValue<double> { }
    public class QInt : QBValue<int> { }
    public class QBool : QBValue<bool> { }
    public class QDate : QBValue<DateTime>
    {
        public void SetValue(DateTime value, bool asDateOnly) => SetValue(asDateOnly ? value.Date : value);
    }

    /// <summary>A reference to a list object (account, vendor, customer, class, item, ...).</summary>
    public class QBRef : QBNode
    {
        public QStr ListID => Part<QStr>();
        public QStr FullName => Part<QStr>();
    }

    public abstract class QBListBase : QBNode
    {
        internal abstract System.Collections.IList Items { get; }
        internal virtual string ItemName(string listName) => listName.EndsWith("List") ? listName.Substring(0, listName.Length - 4) : listName;
        internal abstract void AddLoaded(XElement e);
    }

    /// <summary>A list of objects: Append() in requests, Count/GetAt in returned data.</summary>
    public class QBList<T> : QBListBase where T : QBNode, new()
    {
        internal readonly List<T> Entries = new List<T>();
        internal override System.Collections.IList Items => Entries;
        public int Count => Entries.Count;
        public T GetAt(int index) => Entries[index];
        public T Append() { var t = new T(); Entries.Add(t); return t; }
        internal override void AddLoaded(XElement e) { var t = new T(); t.Fill(e); Entries.Add(t); }
    }

    /// <summary>A list of plain values: Add() in requests.</summary>
    public class QBValues<T> : QBListBase
    {
        internal readonly List<T> Entries = new List<T>();
        internal override System.Collections.IList Items => Entries;
        public void Add(T value) => Entries.Add(value);
        public int Count => Entries.Count;
        public T GetAt(int index) => Entries[index];
        internal override void AddLoaded(XElement e) => Entries.Add((T)QBValueBase.ParseAs(typeof(T), e.Value));
    }

    public class IQBAuthPreferences
    {
        internal bool ReadOnly; internal ENUnattendedModePrefType Unattended; internal ENPersonalDataPrefType PersonalData; internal long Flags;
        public void PutIsReadOnly(bool value) => ReadOnly = value;
        public void PutUnattendedModePref(ENUnattendedModePrefType value) => Unattended = value;
        public void PutPersonalDataPref(ENPersonalDataPrefType value) => PersonalData = value;
        public void PutAuthFlags(long value) => Flags = value;
    }

    /// <summary>The session manager: connection, session on a company file, request sets.</summary>
    public class QBSessionManager
    {
        // HRESULTs QuickBooks gives (see the providers' ConnectToQB)
        internal const int HrNotRunning = -2147220472, HrNoCompanyFile = -2147220457, HrGeneral = -2147220445;
        private bool connected;
        private Company company;

        public IQBAuthPreferences QBAuthPreferences { get; } = new IQBAuthPreferences();

        public void OpenConnection2(string appID, string appName, ENConnectionType connType)
        {
            if (connType == ENConnectionType.ctRemoteQBOE)
                throw new COMException("Could not start QuickBooks Online Edition: no connection to the online service.", HrNotRunning);
            if (string.IsNullOrEmpty(appName)) throw new COMException("The application name is missing.", HrGeneral);
            connected = true;
        }

        public void CloseConnection() { company = null; connected = false; }

        public void BeginSession(string qbFile, ENOpenMode openMode)
        {
            if (!connected) throw new COMException("A connection must be opened before a session can begin.", HrGeneral);
            if (company != null) throw new COMException("A session is already open; end it before beginning another.", HrGeneral);
            string path = string.IsNullOrEmpty(qbFile) ? Company.DefaultFile() : qbFile;
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                throw new COMException(string.IsNullOrEmpty(qbFile)
                    ? "No QuickBooks company file is open and none was given to BeginSession."
                    : "Could not find the QuickBooks company data file \"" + qbFile + "\".", HrNoCompanyFile);
            company = Company.Open(path);
        }

        public void EndSession()
        {
            if (company == null) throw new COMException("There is no session to end.", HrGeneral);
            company = null;
        }

        public string[] QBXMLVersionsForSession => Session.Versions();

        public IMsgSetRequest CreateMsgSetRequest(string country, short majorVersion, short minorVersion)
            => new IMsgSetRequest(country, majorVersion + "." + minorVersion);

        public IMsgSetResponse DoRequests(IMsgSetRequest request)
        {
            var c = Session;
            if (!c.Versions().Any(v => Val(v) >= Val(request.Version)))
                throw new COMException("The version of qbXML that was requested (" + request.Version + ") is not supported by this QuickBooks company file.", HrGeneral);
            return c.Run(request);
        }

        private Company Session => company ?? throw new COMException("No QuickBooks session is open: call BeginSession first.", HrGeneral);

        private static double Val(string v)
        {
            var d = new string(v.SkipWhile(ch => !char.IsDigit(ch)).TakeWhile(ch => char.IsDigit(ch) || ch == '.').ToArray());
            return double.TryParse(d, NumberStyles.Float, QBValueBase.Inv, out var r) ? r : 0;
        }
    }

    public class QBSessionManagerClass : QBSessionManager { }

    public class IAttributes
    {
        public ENRqOnError OnError { get; set; } = ENRqOnError.roeStop;
    }

    /// <summary>A set of requests; each Append…Rq adds one request and returns its builder.</summary>
    public class IMsgSetRequest
    {
        internal readonly List<KeyValuePair<string, QBNode>> Requests = new List<KeyValuePair<string, QBNode>>();
        internal readonly string Country, Version;
        internal IMsgSetRequest(string country, string version) { Country = country; Version = version; }
        public IAttributes Attributes { get; } = new IAttributes();
        public void ClearRequests() => Requests.Clear();

        private T Rq<T>([CallerMemberName] string m = null) where T : QBNode, new()
        {
            var t = new T();
            Requests.Add(new KeyValuePair<string, QBNode>(m.Substring(6, m.Length - 8), t)); // Append<Kind>Rq
            return t;
        }

        public string ToXMLString()
        {
            var rs = new XElement("QBXMLMsgsRq", new XAttribute("onError", Attributes.OnError == ENRqOnError.roeContinue ? "continueOnError" : Attributes.OnError == ENRqOnError.roeRollback ? "rollbackOnError" : "stopOnError"));
            int i = 0;
            foreach (var r in Requests)
            {   // adds and mods wrap their fields in <CheckAdd> etc., queries hold them directly
                var body = r.Value.ToXml(r.Key);
                rs.Add(new XElement(r.Key + "Rq", new XAttribute("requestID", i++), r.Key.EndsWith("Query") ? (object)body.Elements() : body));
            }
            return "<?xml version=\"1.0\" ?>\r\n<?qbxml version=\"" + Version + "\"?>\r\n" + new XElement("QBXML", rs).ToString();
        }

        public ICheckAdd AppendCheckAddRq() => Rq<ICheckAdd>();
        public IDepositAdd AppendDepositAddRq() => Rq<IDepositAdd>();
        public IReceivePaymentAdd AppendReceivePaymentAddRq() => Rq<IReceivePaymentAdd>();
        public IBillPaymentCheckAdd AppendBillPaymentCheckAddRq() => Rq<IBillPaymentCheckAdd>();
        public IBillPaymentCreditCardAdd AppendBillPaymentCreditCardAddRq() => Rq<IBillPaymentCreditCardAdd>();
        public ICreditCardChargeAdd AppendCreditCardChargeAddRq() => Rq<ICreditCardChargeAdd>();
        public ICreditCardCreditAdd AppendCreditCardCreditAddRq() => Rq<ICreditCardCreditAdd>();
        public IClearedStatusMod AppendClearedStatusModRq() => Rq<IClearedStatusMod>();
        public IInvoiceAdd AppendInvoiceAddRq() => Rq<IInvoiceAdd>();
        public ISalesReceiptAdd AppendSalesReceiptAddRq() => Rq<ISalesReceiptAdd>();
        public ICreditMemoAdd AppendCreditMemoAddRq() => Rq<ICreditMemoAdd>();
        public IJournalEntryAdd AppendJournalEntryAddRq() => Rq<IJournalEntryAdd>();
        public ICustomerAdd AppendCustomerAddRq() => Rq<ICustomerAdd>();
        public IVendorAdd AppendVendorAddRq() => Rq<IVendorAdd>();
        public IVendorMod AppendVendorModRq() => Rq<IVendorMod>();
        public IBillAdd AppendBillAddRq() => Rq<IBillAdd>();
        public IVendorCreditAdd AppendVendorCreditAddRq() => Rq<IVendorCreditAdd>();

        public IAccountQuery AppendAccountQueryRq() => Rq<IAccountQuery>();
        public IBillQuery AppendBillQueryRq() => Rq<IBillQuery>();
        public IBillToPayQuery AppendBillToPayQueryRq() => Rq<IBillToPayQuery>();
        public ICheckQuery AppendCheckQueryRq() => Rq<ICheckQuery>();
        public IClassQuery AppendClassQueryRq() => Rq<IClassQuery>();
        public ICompanyQuery AppendCompanyQueryRq() => Rq<ICompanyQuery>();
        public ICreditCardChargeQuery AppendCreditCardChargeQueryRq() => Rq<ICreditCardChargeQuery>();
        public ICreditCardCreditQuery AppendCreditCardCreditQueryRq() => Rq<ICreditCardCreditQuery>();
        public ICreditMemoQuery AppendCreditMemoQueryRq() => Rq<ICreditMemoQuery>();
        public ICustomerQuery AppendCustomerQueryRq() => Rq<ICustomerQuery>();
        public IDepositQuery AppendDepositQueryRq() => Rq<IDepositQuery>();
        public IEmployeeQuery AppendEmployeeQueryRq() => Rq<IEmployeeQuery>();
        public IGeneralDetailReportQuery AppendGeneralDetailReportQueryRq() => Rq<IGeneralDetailReportQuery>();
        public IInvoiceQuery AppendInvoiceQueryRq() => Rq<IInvoiceQuery>();
        public IItemQuery AppendItemQueryRq() => Rq<IItemQuery>();
        public IJournalEntryQuery AppendJournalEntryQueryRq() => Rq<IJournalEntryQuery>();
        public IOtherNameQuery AppendOtherNameQueryRq() => Rq<IOtherNameQuery>();
        public IReceivePaymentToDepositQuery AppendReceivePaymentToDepositQueryRq() => Rq<IReceivePaymentToDepositQuery>();
        public ISalesReceiptQuery AppendSalesReceiptQueryRq() => Rq<ISalesReceiptQuery>();
        public IVendorCreditQuery AppendVendorCreditQueryRq() => Rq<IVendorCreditQuery>();
        public IVendorQuery AppendVendorQueryRq() => Rq<IVendorQuery>();
    }

    public class IResponse
    {
        internal string Kind;
        public int StatusCode { get; internal set; }
        public string StatusMessage { get; internal set; } = "Status OK";
        public string StatusSeverity => StatusCode == 0 ? "Info" : StatusCode < 1000 ? "Warn" : "Error";
        public object Detail { get; internal set; }
        public QBValue<ENResponseType> Type { get; } = new QBValue<ENResponseType> { IsReturned = true };
    }

    public class IResponseList
    {
        internal readonly List<IResponse> Entries = new List<IResponse>();
        public int Count => Entries.Count;
        public IResponse GetAt(int index) => Entries[index];
    }

    public class IMsgSetResponse
    {
        public IResponseList ResponseList { get; } = new IResponseList();

        public string ToXMLString()
        {
            var rs = new XElement("QBXMLMsgsRs");
            int i = 0;
            foreach (var r in ResponseList.Entries)
            {
                var e = new XElement(r.Kind + "Rs", new XAttribute("requestID", i++), new XAttribute("statusCode", r.StatusCode),
                    new XAttribute("statusSeverity", r.StatusSeverity), new XAttribute("statusMessage", r.StatusMessage));
                if (r.Detail is QBListBase l) foreach (QBNode n in l.Items) e.Add(n.ToXml(n.GetType().Name.Substring(1)));
                else if (r.Detail is QBNode n) e.Add(n.ToXml(n.GetType().Name.Substring(1)));
                rs.Add(e);
            }
            return "<?xml version=\"1.0\" ?>\r\n" + new XElement("QBXML", rs).ToString();
        }
    }
}
