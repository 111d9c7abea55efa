// Stand-in for Microsoft Outlook's automation object (ProgId "Outlook.Application"): mail items with
// a subject, a body and attachments; Display records the item as shown to the user.
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    [ProgId("Outlook.Application")]
    public class Application
    {
        /// <summary>Every mail item shown to the user, in order.</summary>
        public static readonly List<MailItem> Displayed = new List<MailItem>();

        /// <summary>Creates an item; 0 is a mail item.</summary>
        public object CreateItem(int itemType)
        {
            if (itemType != 0) throw new COMException("Only mail items are supported");
            return new MailItem();
        }
    }

    public class MailItem
    {
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public Attachments Attachments { get; } = new Attachments();
        public void Display(object modal = null) => Application.Displayed.Add(this);
    }

    public class Attachments : List<string>
    {
        public new string Add(string source)
        {
            if (!System.IO.File.Exists(source)) throw new COMException("Cannot find the file " + source);
            base.Add(source);
            return source;
        }
    }
}
