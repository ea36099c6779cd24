/*
 * Code-behind for a button whose look and behaviour come from its XAML, loaded by
 * InitializeComponent.
 */
using System.Windows;
using System.Windows.Controls;

namespace RalreVex.View.Controls.Buttons {
    /// <summary>
    /// Interaktionslogik für ZoomOutButton.xaml
    /// </summary>
    public partial class ZoomOutButton : System.Windows.Controls.Button {
        public ZoomOutButton() {
            InitializeComponent();
        }
    }
}
