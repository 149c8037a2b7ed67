using System.Windows;

namespace COLA_DMS
{
    public partial class MainWindow : Window
    {

    }
}
