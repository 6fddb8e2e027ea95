/*
 * Stand-in for Word's object library (Microsoft.Office.Interop.Word): the document an inspector
 * edits with Word and its page setup, of which only the orientation is kept. GalreZa turns report
 * and morning goals mails to landscape through it when an inspector edits with Word.
 */
namespace Microsoft.Office.Interop.Word
{
    public enum WdOrientation
    {
        wdOrientPortrait = 0,
        wdOrientLandscape = 1
    }

    public class PageSetup
    {
        public WdOrientation Orientation { get; set; }
    }

    public class Document
    {
        private readonly PageSetup pageSetup = new PageSetup();

        public PageSetup PageSetup
        {
            get { return pageSetup; }
        }
    }
}
