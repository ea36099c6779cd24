/*
 * Code-behind for a button whose look and behaviour come from its XAML, loaded by
 * InitializeComponent.
 */
using System.Windows;
using System.Windows.Controls;

namespace RalreVex.View.Controls.Buttons {
    /// <summary>
    /// Interaktionslogik für ZoomInButton.xaml
    /// </summary>
    public partial class ZoomInButton : System.Windows.Controls.Button {
        public ZoomInButton() {
            InitializeComponent();
        }
    }
}
