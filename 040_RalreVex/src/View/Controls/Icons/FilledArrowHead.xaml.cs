/*
 * A toggle button whose content comes from its paired XAML markup; it adds no behaviour of its
 * own.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Markup;

namespace RalreVex.View.Controls.Icons
{
	/// <summary>
	/// Interaction logic for FilledArrowHead.xaml
	/// </summary>
	public partial class FilledArrowHead : ToggleButton
	{
		public FilledArrowHead()
		{
			// Loads the paired XAML; without this call the markup-defined content is never
			// applied.
			this.InitializeComponent();
		}		
	}
}
