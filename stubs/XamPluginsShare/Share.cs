// Stand-in for Xam.Plugins.Share (assembly Plugin.Share): the phone calculator opens the store page
// in a browser through it. There is no browser here, so nothing is opened and OpenBrowser reports
// false (nothing was shared). Only the members the app calls are here.
using System.Threading.Tasks;
using Plugin.Share.Abstractions;

namespace Plugin.Share.Abstractions
{
    public class BrowserOptions
    {
        public bool UseSafariWebViewController { get; set; }
    }

    public interface IShare
    {
        /// <summary>Opens the address in a browser; false when it was not opened.</summary>
        Task<bool> OpenBrowser(string url, BrowserOptions options = null);
    }
}

namespace Plugin.Share
{
    public static class CrossShare
    {
        static readonly IShare current = new SinNavegador();

        public static IShare Current
        {
            get { return current; }
        }

        class SinNavegador : IShare
        {
            public Task<bool> OpenBrowser(string url, BrowserOptions options = null)
            {
                return Task.FromResult(false);
            }
        }
    }
}
