// Stand-in for Microsoft Word (host program and printer), the members PrintForm1 calls: it opens and prints nothing.
namespace Microsoft.Office.Interop.Word
{
    public interface Application
    {
        string ActivePrinter { get; set; }
        Documents Documents { get; }
        bool Visible { get; set; }
        Document ActiveDocument { get; }
        void Activate();
        void Quit();
    }

    public class ApplicationClass : Application
    {
        readonly Documents documents = new Documents();
        public string ActivePrinter { get; set; }
        public Documents Documents { get { return documents; } }
        public bool Visible { get; set; }
        public Document ActiveDocument { get { return documents.Active; } }
        public void Activate() { }
        public void Quit() { }
    }

    public class Documents
    {
        internal Document Active;
        /// <summary>
        /// Ignores the file name and never fails, while Word opens the named file and raises an
        /// error when it cannot.
        /// </summary>
        public Document Open(object FileName, object ReadOnly = null) { Active = new Document(); return Active; }
    }

    public class Document
    {
        public void PrintOut(object Copies = null) { }
        public void Close() { }
    }
}
