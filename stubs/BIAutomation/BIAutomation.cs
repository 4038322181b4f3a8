// Stand-in for the BI engine's COM automation objects, which cannot be had here. The host program's
// Application object shows its About box; the core object lists the repositories that the engine
// manages. There is no engine on this machine, so it manages none: the list is empty, and a program
// that asks it for a repository is given its repository on its own command line instead. Only the
// members that the parts call are here.
using System.Collections;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace BIAutomation
{
    public abstract class HostApplication
    {
        protected abstract string Version { get; }

        public void ShowAboutEvdavia()
        {
            MessageBox.Show("Evdavia " + Version, "About Evdavia", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }

    [ProgId("SageAccBI55.Application")]
    public class Application55 : HostApplication
    {
        protected override string Version { get { return "5.5"; } }
    }

    [ProgId("SageAccBI56.Application")]
    public class Application56 : HostApplication
    {
        protected override string Version { get { return "5.6"; } }
    }

    [ProgId("ALBICORE.BICore")]
    public class Core
    {
        private readonly ArrayList products = new ArrayList();

        public string EntryPassword { get; set; }

        // Products are numbered from 1, as in the engine's collections.
        public Product Product(int index)
        {
            while (products.Count < index) products.Add(new Product());
            return (Product)products[index - 1];
        }
    }

    public class Product
    {
        private readonly RepositoryManager manager = new RepositoryManager();
        public RepositoryManager RepositoryManager { get { return manager; } }
    }

    public class RepositoryManager
    {
        private readonly Repositories repositories = new Repositories();
        public Repositories RepositoriesCollection { get { return repositories; } }
    }

    public class Repositories
    {
        private readonly ArrayList items = new ArrayList();
        public int Count { get { return items.Count; } }
        public object Item(int index) { return items[index - 1]; }
    }
}
