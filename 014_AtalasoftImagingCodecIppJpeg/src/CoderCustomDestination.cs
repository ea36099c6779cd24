/*
 * Adds a resource manager field to the destination coder, which also shares Coder's stream state.
 */
using System.Resources;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
	partial class CoderCustomDestination : Coder
	{
		private ResourceManager _resourceManager;
	}
}
