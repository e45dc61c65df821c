namespace design
{
    /// <summary>Help topics of the Help menu: settings, filters, limits and registration, in the help window.</summary>
    public class help1 : help
    {
        public help1()
        {
            this.textBoxX1.Text = "Settings: the seconds a web page may take before it is skipped, and the search engines the keyword search uses.\r\n\r\n" +
                "Filters: e-mail ids containing an entry of the first list are left out; links containing an entry of the second or third list are not followed.\r\n\r\n" +
                "Pause and Resume hold a running extraction; Stop ends it and keeps the results.\r\n\r\n" +
                "The free version collects up to 50 e-mail ids per task. Register with your licence key to remove the limit.";
            this.Text = "Help topics";
        }
    }
}
