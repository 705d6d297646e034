namespace DownloadXProDemo_CSharp
{
    /// <summary>
    /// An entry of Form1's column, protocol and method lists: the code passed to the control and
    /// the text the list shows.
    /// </summary>
    public class ListBoxItem
    {
        private readonly string text;

        public ListBoxItem(int id, string text)
        {
            Id = id;
            this.text = text;
        }

        public int Id { get; }

        public override string ToString()
        {
            return text;
        }
    }
}
