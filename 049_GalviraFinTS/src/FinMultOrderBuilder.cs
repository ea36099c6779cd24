using System;
using System.Text;
using Galvira.Swift;

namespace Galvira.FinTS
	{
	/// <summary>
	/// Collects all parameters required in order to build a FinMultOrder
	/// </summary>
	/// <remarks>
	/// <para>
	/// This base class is used to build a FinMultOrder object,
	/// which is a multiple order for direct debit and domestic remittance orders.
	/// </para>
	/// <para>
	/// Use FinMultRemittBuilder to build multiple domestic remittance orders and
	/// FinMultDirDebBuilder to build multiple domestic direct debit orders.
	/// </para>
	/// <para>
	/// As each type of multiple order may have different limitations,
	/// it's important that the builder be queried for those limitations rather than assuming them.
	/// </para>
	/// </remarks>
	/// <seealso cref="FinMultRemittBuilder"/>
	/// <seealso cref="FinMultDirDebBuilder"/>
	/// <seealso cref="FinMultOrder"/>
	public abstract class FinMultOrderBuilder : FinOrderBuilder
		{
		///<summary>
		/// Constructor
		/// </summary>
		/// <param name="aContact">The FinTS 3.0 PIN/TAN contact (Required)</param>
		protected FinMultOrderBuilder (FinContact aContact) :
			base (aContact, FinAcctTypeClass.Giro)
			{
			}

		#region Properties
		/// <summary>
		/// Returns the number of credit records that this instance supports
		/// </summary>
		public int MaxNoCrecs
			{
			// Parameters 1 and 2 are fixed limits; any further parameters are text keys.
			get { return GetIntegerParameter (1); }
			}
		/// <summary>
		/// Returns the number of payment purpose lines that this instance supports for each remittance
		/// </summary>
		public int MaxNoPaymtPurposeLines
			{
			get { return GetIntegerParameter (2); }
			}
		/// <summary>
		/// Returns an array of supported transaction codes (textschl).
		/// </summary>
		public string[] SupportedTextKeys
			{
			get
				{
				// Text keys start at parameter 3, so the count is everything after the first two;
				// with 5 parameters this gives 3 keys.
				int nCount = ParameterCount - 2;
				string[] vaKeys = new string[nCount];
				for (int i = 0; i < nCount; i++)
					vaKeys[i] = GetStringParameter (i + 3);
				return vaKeys;
				}
			}
		#endregion
		#region Operations
		/// <summary>
		/// Builds a FinMultOrder object for a multiple order
		/// </summary>
		/// <param name="aOrderingCustAcct">The ordering customer account</param>
		/// <param name="aDataBuffer">The DTAUS order data</param>
		/// <returns>A FinMultOrder object</returns>
		public virtual FinMultOrder Build (FinAcct aOrderingCustAcct, FinByteBuffer aDataBuffer)
			{
			if (aOrderingCustAcct == null || aDataBuffer == null)
				throw new ArgumentNullException();
			// A DTAUS file ends with a 128-byte trailing record, so anything shorter cannot hold
			// one.
			if (aDataBuffer.Length < 128)
				throw new ArgumentException();
			if (!IsSupported)
				throw new InvalidOperationException();

			//
			// Decode trailing record
			//
			int iIndex = aDataBuffer.Offset + aDataBuffer.Length - 128;
			byte[] baData = aDataBuffer.Bytes;
			// Fixed trailer fields: record count at 10 (7 chars), account at 30 (17 chars), amount
			// in cents at 64 (13 chars).
			string sCountRecs = Encoding.ASCII.GetString (baData, iIndex + 10, 7);
			string sAcctNo = Encoding.ASCII.GetString (baData, iIndex + 30, 17);
			// Throws FormatException if the count field is not numeric.
			int iRecCount = Int32.Parse (sCountRecs);
			string sAmount = Encoding.ASCII.GetString (baData, iIndex + 64, 13);
			decimal dcAmount = SwiftAmt.Parse (sAmount);
			// The trailer amount is in cents; "0000000012345" becomes 123.45.
			dcAmount /= 100M;
			string sAcctKmChipNo = "";
			if (sAcctNo != null)
				{
				// Leading zeros are stripped and at most 10 digits are kept;
				// "00000000001234567890123" gives "1234567890".
				sAcctKmChipNo = sAcctNo.TrimStart ('0');
				if (sAcctKmChipNo.Length > 10)
					sAcctKmChipNo = sAcctKmChipNo.Substring (0, 10);
				}

			// Build segment
			FinSegment aOrderSegment = BuildSegment (aOrderingCustAcct, aDataBuffer);
			FinMultOrder aOrder = new FinMultOrder (aOrderSegment);

			// Set order details from the trailing record
			aOrder.OrderAcct = aOrderingCustAcct;
			aOrder.OrderAmount = new SwiftAmt (dcAmount, "EUR");
			aOrder.OrderChallengeClass = 50;
			aOrder.OrderChallengeParameter = sAcctKmChipNo;
			// Any other segment type leaves the visualization class unset while the parameters are
			// still added.
			switch (aOrderSegment.Type)
				{
				case "HKSUB":	// Domestic transfer
					aOrder.OrderVisualizationClass = 12;
					break;
				case "HKSLA":	// Domestic direct debit
					aOrder.OrderVisualizationClass = 19;
					break;
				}
			// The order of these parameters is count, amount, account, chip number; keep it in
			// this sequence.
			aOrder.AddOrderVisualizationParameter (new FinDataElement (iRecCount));
			aOrder.AddOrderVisualizationParameter (new FinDataElement (dcAmount));
			aOrder.AddOrderVisualizationParameter (new FinDataElement (aOrderingCustAcct.AcctNo));
			aOrder.AddOrderVisualizationParameter (new FinDataElement (sAcctKmChipNo));

			// Done
			return aOrder;
			}
		protected FinSegment BuildSegment (FinAcct aOrderingCustAcct, FinByteBuffer aDataBuffer)
			{
			FinSegment aSegment;
			int iDtausDataIndex;
			// From FinTS 220 the segment carries the ordering account, which moves the DTAUS data
			// from element 2 to element 3.
			if (FinTSVersion >= 220)
				{
				aSegment = BuildOrderSegment (aOrderingCustAcct);
				iDtausDataIndex = 3;
				}
			else
				{
				aSegment = BuildOrderSegment();
				iDtausDataIndex = 2;
				}
			aSegment.SetBinaryElement (iDtausDataIndex, 1, aDataBuffer);
			return aSegment;
			}
		#endregion
		}
	}
