internal partial class Module1
{
	/// <summary>
	/// Returns only the sign of the comparison, never Val1 - Val2, so extreme values such as
	/// long.MinValue against 1 still yield -1 rather than an overflowed difference.
	/// </summary>
	internal static int CompareNumbers(long Val1, long Val2)
	{
		if (Val1 < Val2)
		{
			return -1;
		}

		if (Val1 > Val2)
		{
			return 1;
		}

		return 0;
	}

	/// <summary>
	/// Each operator differs only in the pair of values handed to Compare: EQ 0,0, NE -1,1, GT 1,1,
	/// LT -1,-1.
	/// </summary>
	internal static unsafe int _opEQCalc(ExprNodeStruct** Operands, ExprValueStruct* Result, ExprNodeStruct* Node)
	{
		return Compare(Operands, Result, 0, 0);
	}

	internal static unsafe int _opNECalc(ExprNodeStruct** Operands, ExprValueStruct* Result, ExprNodeStruct* Node)
	{
		return Compare(Operands, Result, -1, 1);
	}

	internal static unsafe int _opGTCalc(ExprNodeStruct** Operands, ExprValueStruct* Result, ExprNodeStruct* Node)
	{
		return Compare(Operands, Result, 1, 1);
	}

	internal static unsafe int _opLTCalc(ExprNodeStruct** Operands, ExprValueStruct* Result, ExprNodeStruct* Node)
	{
		return Compare(Operands, Result, -1, -1);
	}
}
