// Stand-in for Plugin.StoreReview: the phone calculator asks the store for an in-app review through
// it. There is no store here, so no review is asked for and RequestReview reports false (nothing was
// reviewed). Only the members the app calls are here.
using System.Threading.Tasks;

namespace Plugin.StoreReview
{
    public interface IStoreReview
    {
        /// <summary>Asks the store for a review; false when none was asked for.</summary>
        Task<bool> RequestReview(bool testMode);
    }

    public static class CrossStoreReview
    {
        static readonly IStoreReview current = new SinTienda();

        public static IStoreReview Current
        {
            get { return current; }
        }

        class SinTienda : IStoreReview
        {
            public Task<bool> RequestReview(bool testMode)
            {
                return Task.FromResult(false);
            }
        }
    }
}
