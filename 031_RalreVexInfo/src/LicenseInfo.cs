using AbCommons.Enums;
using PvLogiciels.dotNetProtector.Runtime.Naggui;

namespace RalreVex.Info
{
    /// <summary>
    /// Classe de stockage des informations concernant la licence du produit
    /// </summary>
	public static class LicenseInfo
	{
		/// <summary>
		/// Runs the license check when a static field of this class is first read; the const prices
		/// are inlined and never trigger it.
		/// </summary>
		public static readonly LicenseTypeEnum checkInitAuto = new NagguiClass().InitAuto(LicenseTypeEnum.full, "Ce logiciel doit €tre enregistr‚ pour pouvoir continuer ‖ fonctionner sur les postes autres que celui d'quipement.", 0, false, 50);
		//Financial information
		public const string fullPrice = "39,95 €";
		/// <summary>
		/// Kept as display text with currency symbols, not numbers.
		/// </summary>
		public const string fullPriceDollar = "49,95 $";
	}
}
