namespace design
{
    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
        /// <summary>
        /// Static, so every Form1 instance shares this one lock.
        /// </summary>
        static object _ActiveWorkersLock = new object();
        public delegate void returnaddressEventHandler(string result);
        private delegate void stringDelegate(string s);
    }
}
