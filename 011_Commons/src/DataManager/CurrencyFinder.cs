/*
 * Reports whether prices show as dollars: true only when the application language code is 'en' in
 * any case and the current thread culture's currency symbol is exactly '$'.
 */
using System.Threading;

namespace Commons.DataManager
{
   internal class CurrencyFinder
   {
      public static bool CurrencyIsDollar()
      {
         bool isDollar = false;
         if (StaticLanguageManager.language.LanguageCultureName.ToLower().Equals("en"))
         {
            string currencySymbol = Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencySymbol;
            if (currencySymbol.Equals("$"))
            {
               isDollar = true;
            }
         }

         return isDollar;
      }
   }
}
