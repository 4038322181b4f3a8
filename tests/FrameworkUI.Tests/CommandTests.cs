using System;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.UI;
using Xunit;

namespace FrameworkUI.Tests
{
    public class CommandTests
    {
        private class CountCommand : Command
        {
            public int Count;
            public Exception Failure;

            public override void Execute()
            {
                Count++;
                if (Failure != null)
                    throw Failure;
            }
        }

        private CommandExceptionEventArgs m_exception;
        private bool m_handle;

        private void OnCommandException(object sender, CommandExceptionEventArgs e)
        {
            m_exception = e;
            e.ExceptionHandled = m_handle;
        }

        [Fact]
        public void MenuItemRunsItsCommand()
        {
            CommandList list = new CommandList();
            CountCommand open = new CountCommand();
            CountCommand save = new CountCommand();
            MenuItem openItem = new MenuItem("Open");
            MenuItem saveItem = new MenuItem("Save");
            list.Associate(openItem, open);
            list.Associate(saveItem, save);

            openItem.PerformClick();
            openItem.PerformClick();
            saveItem.PerformClick();
            Assert.Equal(2, open.Count);
            Assert.Equal(1, save.Count);
        }

        [Fact]
        public void CommandExceptionGoesToTheHandler()
        {
            CommandList list = new CommandList();
            list.OnCommandException += OnCommandException;
            CountCommand failing = new CountCommand();
            failing.Failure = new InvalidOperationException("disk full");
            MenuItem item = new MenuItem("Save");
            list.Associate(item, failing);

            m_handle = true;
            item.PerformClick();
            Assert.Same(failing, m_exception.ExecutedCommand);
            Assert.Same(failing.Failure, m_exception.ThrownException);

            // an exception the handler leaves alone goes on to the caller
            m_handle = false;
            Assert.Throws<InvalidOperationException>(() => item.PerformClick());
        }

        [Fact]
        public void InvokerTakesOneCommand()
        {
            CommandList list = new CommandList();
            MenuItem item = new MenuItem("Open");
            list.Associate(item, new CountCommand());
            Assert.Throws<ArgumentException>(() => list.Associate(item, new CountCommand()));
        }
    }
}
