using System;
using System.Collections;
using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// A multiple order.
	/// </summary>
	/// <remarks>A FinMultOrder instance is created by a FinMultOrderBuilder instance.
	/// Use that class to build a FinMultOrder instance.</remarks>
	public class FinMultOrder : FinOrder
		{

		//
		// FinTS 3.x Methods
		//

		/// <summary>
		/// Returns indices of bad individual orders for this multiple order.
		/// </summary>
		/// <remarks>The indices are taken from the parameters of the status codes 3210 and 3220.
		/// Returns null if there is no status segment.
		/// </remarks>
		public int[] BadRecordIndices
			{
			get
				{
				FinStatusSegment aStatusSegment = this.StatusSegment; // Generated from server
				if (aStatusSegment != null)
					{
					ArrayList vBadRecordIndices = new ArrayList();
					foreach (FinStatus aStatus in aStatusSegment)
						{
						// Status codes 3210 and 3220 carry the indices of the rejected records.
						if (aStatus.Code == 3210 || aStatus.Code == 3220)
							{
							string[] vasParameters = aStatus.Parameters;
							if (vasParameters != null)
								{
								for (int j = 0; j < vasParameters.Length; j++)
									{
									try
										{
										// Parameters that are not integers are skipped silently;
										// an empty array means nothing was flagged, unlike null
										// when there is no status segment.
										vBadRecordIndices.Add (Int32.Parse (vasParameters[j]));
										}
									catch { }
									}
								}
							}
						}
					return (int[])vBadRecordIndices.ToArray (typeof (int));
					}
				return null;
				}
			}

		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		internal FinMultOrder (FinSegment aOrderSegment) : base (aOrderSegment)
			{
			}
		#endregion
		}
	}
