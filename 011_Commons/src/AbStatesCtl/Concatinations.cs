	
	/*
	 * Declares two combination kinds, AND and OR, for AbStatesCtl.
	 */
	namespace AbStatesCtl
	{
	internal enum Concatinations
	{
		AND,
		OR,
	}
	}
