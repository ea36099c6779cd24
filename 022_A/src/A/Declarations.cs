using System;

namespace A
{
	// Plainest declarations of the types the holder delegates and BraraTix name; their
	// definitions are not in the tree.
	internal sealed class WC
	{
	}

	internal sealed class YC
	{
	}

	public sealed class N
	{
	}

	// Error reporting that the obfuscator inserted; every caller rethrows after the call.
	internal static class GD
	{
		internal static void A(Exception ex, object[] args)
		{
		}

		internal static void D(object[] args)
		{
		}

		internal static void E(Exception ex, object[] args)
		{
		}
	}
}
