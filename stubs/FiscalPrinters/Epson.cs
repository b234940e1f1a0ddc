// Stand-in for the Epson fiscal printer OCX (EPSON_Impresora_Fiscal.PrinterFiscal): a simulated printer that numbers its documents.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.InteropServices;

namespace EPSON_Impresora_Fiscal
{
    /// <summary>
    /// A ready printer (fiscal status "0000", printer status "F000") that keeps the last number of
    /// each document kind, the open document's total, and its header and trailer lines. Amounts
    /// without a decimal point carry implied decimals: 3 for quantities, 2 for invoice prices, 4 for
    /// ticket prices. Every command answers True; AnswerField_1..20 hold the last answer.
    /// </summary>
    [ProgId("EPSON_Impresora_Fiscal.PrinterFiscal")]
    [ComVisible(true)]
    public class PrinterFiscal
    {
        private readonly Dictionary<string, int> last = new Dictionary<string, int>();
        private readonly Dictionary<string, string> headerTrailer = new Dictionary<string, string>();
        private readonly string[] answer = new string[21];
        private string openKind;
        private string openLetter = "B";
        private decimal total;

        public PrinterFiscal()
        {
            for (int i = 0; i < answer.Length; i++) answer[i] = string.Empty;
        }

        public short PortNumber { get; set; } = 1;
        public string BaudRate { get; set; } = "9600";
        public string FiscalStatus { get; private set; } = "0000";
        public string PrinterStatus { get; private set; } = "F000";

        public string AnswerField_1 => answer[1];
        public string AnswerField_3 => answer[3];
        public string AnswerField_4 => answer[4];
        public string AnswerField_5 => answer[5];
        public string AnswerField_6 => answer[6];
        public string AnswerField_7 => answer[7];
        public string AnswerField_8 => answer[8];
        public string AnswerField_9 => answer[9];
        public string AnswerField_10 => answer[10];
        public string AnswerField_11 => answer[11];
        public string AnswerField_12 => answer[12];
        public string AnswerField_13 => answer[13];
        public string AnswerField_14 => answer[14];
        public string AnswerField_15 => answer[15];
        public string AnswerField_16 => answer[16];
        public string AnswerField_17 => answer[17];
        public string AnswerField_18 => answer[18];

        private int Last(string key) => last.TryGetValue(key, out var n) ? n : 0;

        private void Answer(params string[] fields)
        {
            for (int i = 1; i < answer.Length; i++) answer[i] = i - 1 < fields.Length ? fields[i - 1] ?? string.Empty : string.Empty;
        }

        private static decimal Amount(string s, int impliedDecimals)
        {
            s = (s ?? string.Empty).Trim();
            if (s.Length == 0) return 0m;
            if (s.IndexOf('.') >= 0 || s.IndexOf(',') >= 0)
            {
                decimal.TryParse(s.Replace(',', '.'), NumberStyles.Any, CultureInfo.InvariantCulture, out var d);
                return d;
            }
            decimal.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out var n);
            for (int i = 0; i < impliedDecimals; i++) n /= 10m;
            return n;
        }

        /// <summary>Status: the last numbers of ticket/invoice B (4), invoice A (6), credit notes A (11) and B (12); "P" the point of sale (4).</summary>
        public bool Status(string kind)
        {
            // The "P" answer is fixed in this stub: statuses "0000" and "F000" and point of sale
            // 1, whatever the state of the simulated printer. A real printer reports its own
            // configured values.
            if (kind == "P") Answer("0000", "F000", "0", "1");
            else Answer(FiscalStatus, PrinterStatus, string.Empty, Last("B").ToString("00000000"), string.Empty,
                Last("A").ToString("00000000"), string.Empty, string.Empty, string.Empty, string.Empty,
                Last("NCA").ToString("00000000"), Last("NCB").ToString("00000000"));
            return true;
        }

        public bool CloseJournal(string kind, string copies)
        {
            if (kind == "Z") last["Z"] = Last("Z") + 1;
            Answer(FiscalStatus, PrinterStatus, Last("Z").ToString("0000"));
            return true;
        }

        /// <summary>
        /// The stub drives no drawer and ignores the pulse argument. It only answers True and
        /// leaves the answer fields as the previous command set them.
        /// </summary>
        public bool OpenCashDrawer(string pulse)
        {
            return true;
        }

        /// <summary>Reads ("G") or sets ("S") header or trailer line id.</summary>
        public bool SetGetHeaderTrailer(string operation, string id, ref string text)
        {
            if (operation == "S") headerTrailer[id] = text ?? string.Empty;
            else text = headerTrailer.TryGetValue(id, out var t) ? t : string.Empty;
            return true;
        }

        /// <summary>Opens an invoice of the letter; a credit note when the document type is other than "B".</summary>
        public bool OpenInvoice(object documentType, string use, string letter, string copies, string issuerIva, string format,
            string customerIva, string name1, string name2, string docType, string docNumber, string gross,
            string address1, string address2, string address3, string remito1, string remito2, string reserved, string answerField)
        {
            openLetter = string.IsNullOrEmpty(letter) ? "B" : letter;
            string dt = Convert.ToString(documentType, CultureInfo.InvariantCulture) ?? string.Empty;
            openKind = (dt == "B" ? string.Empty : "NC") + openLetter;
            total = 0m;
            Answer(FiscalStatus, PrinterStatus, openLetter);
            return true;
        }

        public bool OpenTicket(string kind)
        {
            openKind = "B";
            openLetter = "B";
            total = 0m;
            Answer(FiscalStatus, PrinterStatus);
            return true;
        }

        public bool SendInvoiceItem(string description, string quantity, string unitPrice, string iva, string operation,
            string internalTaxes, string extra1, string extra2, string extra3, string extra4, string extra5, object reserved)
        {
            total += Amount(quantity, 3) * Amount(unitPrice, 2) * (operation == "m" ? -1 : 1);
            Answer(FiscalStatus, PrinterStatus);
            return true;
        }

        public bool SendTicketItem(string description, string quantity, string unitPrice, string iva, string operation,
            string internalTaxes, string extra, object reserved)
        {
            total += Amount(quantity, 3) * Amount(unitPrice, 4) * (operation == "m" ? -1 : 1);
            Answer(FiscalStatus, PrinterStatus);
            return true;
        }

        /// <summary>
        /// The text is neither printed nor kept, and the answer fields are not refreshed, so they
        /// still hold the values from the command before.
        /// </summary>
        public bool SendExtraDescription(string text)
        {
            return true;
        }

        /// <summary>
        /// The perception amount is added to the running total with 2 implied decimals, for example
        /// "150" adds 1.50. The kind and description are ignored, and the answer fields are not
        /// refreshed, unlike the other item commands here.
        /// </summary>
        public bool SendInvoicePerception(string description, string kind, string amount, object reserved)
        {
            total += Amount(amount, 2);
            return true;
        }

        /// <summary>A payment or, for a discount/surcharge description, an adjustment of the total.</summary>
        public bool SendInvoicePayment(string description, string amount, string kind)
        {
            Answer(FiscalStatus, PrinterStatus, Math.Max(0m, Amount(amount, 2) - total).ToString("0.00", CultureInfo.InvariantCulture));
            return true;
        }

        public bool SendTicketPayment(string description, string amount, string kind)
        {
            return SendInvoicePayment(description, amount, kind);
        }

        public bool GetInvoiceSubtotal(string kind, ref string subtotal)
        {
            subtotal = total.ToString("0.00", CultureInfo.CurrentCulture);
            Answer(FiscalStatus, PrinterStatus, string.Empty, string.Empty, subtotal);
            return true;
        }

        public bool GetTicketSubtotal(string kind, ref string subtotal)
        {
            return GetInvoiceSubtotal(kind, ref subtotal);
        }

        /// <summary>Closes the open invoice and gives it the next number of its kind (AnswerField_3).</summary>
        public bool CloseInvoice(object documentType, string letter, string text)
        {
            string key = openKind ?? "B";
            last[key] = Last(key) + 1;
            Answer(FiscalStatus, PrinterStatus, last[key].ToString("00000000"));
            openKind = null;
            return true;
        }

        public bool CloseTicket()
        {
            last["B"] = Last("B") + 1;
            Answer(FiscalStatus, PrinterStatus, last["B"].ToString("00000000"));
            openKind = null;
            return true;
        }
    }
}
