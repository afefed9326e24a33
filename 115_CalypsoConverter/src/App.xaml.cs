using System.Windows;

namespace CalypsoConverter
{
    public partial class App : Application
    {
    }
}
