namespace RalreVex
{
	/// <summary>
	/// One stationery form: header, watermark and footer with their alignment (0 left, 1 center, 2 right) and font,
	/// and where it applies. A value type: the list holds a copy, so a changed model is stored back with AddStationery.
	/// </summary>
	public struct StationeryModel
	{
		public string StationeryName;
		public int ApplyTo;
		public int StartOn;
		public int StartNumberAt;

		public string Header;
		public int HeaderAlign;
		public string HeaderFamily;
		public int HeaderSize;
		public int HeaderStyle;

		public string Footer;
		public int FooterAlign;
		public string FooterFamily;
		public int FooterSize;
		public int FooterStyle;

		public string Watermark;
		public int WatermarkAlign;
		public string WatermarkFamily;
		public int WatermarkSize;
		public int WatermarkStyle;
		public int WatermarkAngel;
	}
}
