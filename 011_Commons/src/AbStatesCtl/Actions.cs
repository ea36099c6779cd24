	
	/*
	 * Declares the single action kind, DELETE, for AbStatesCtl.
	 */
	namespace AbStatesCtl
	{
	internal enum Actions
	{
		DELETE,
	}
	}
