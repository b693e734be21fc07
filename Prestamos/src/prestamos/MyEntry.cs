/*
 * Subclasses the Xamarin.Forms Entry without adding state or behavior; its constructor does
 * nothing beyond the base Entry constructor.
 */
using Xamarin.Forms;

namespace prestamos
{
    public class MyEntry: Entry
    {
        public MyEntry()
        {
        }
    }
}
