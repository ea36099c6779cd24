/*
 * Downloads exchange rates as CSV from a quote service and stores them. A background thread
 * collects currency codes from DBManager, fetches rates against USD and saves them only when
 * enough arrived. Download or parse failures are swallowed, so the result may be partial or empty.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
  internal class RateUpdater_old
  {
    const string updateParam = "{0}{1}=X";
    const string updateUrl = "http://finance.yahoo.com/d/quotes.csv?s={0}&f=sl1&e=.csv";

    public static Dictionary<string, double> DownloadRates(string currency, List<string> codes)
    {
      Dictionary<string, double> rates = new Dictionary<string, double>();

      try
      {
        StringBuilder symbolBuilder = new StringBuilder();

        // Symbols are joined with "+", so USD with [EUR, GBP] gives USDEUR=X+USDGBP=X.
        for (int i = 0; i < codes.Count; i++)
        {
          symbolBuilder.AppendFormat(updateParam, currency, codes[i]);
          if (i + 1 < codes.Count)
            symbolBuilder.Append("+");
        }

        string rateUrl = string.Format(updateUrl, symbolBuilder.ToString());

        WebRequest request = WebRequest.Create(rateUrl);
        using (WebResponse response = request.GetResponse())
        {
          using (Stream stream = response.GetResponseStream())
          {
            using (StreamReader reader = new StreamReader(stream))
            {
              // ReadLine returns null at end of stream, which ends the loop.
              string line;
              while ((line = reader.ReadLine()) != null)
              {
                try
                {
                  // For a line like "USDEUR=X",0.92, characters 4 to 6 are EUR; a shorter line
                  // throws and the inner catch skips it.
                  string code = line.Substring(4, 3);
                  // With no comma IndexOf gives -1, so index is 0 and the line is ignored.
                  int index = line.IndexOf(',') + 1;
                  if (index > 0)
                  {
                    rates[code] = Double.Parse(line.Substring(index),
                      CultureInfo.InvariantCulture);
                  }
                }
                catch (Exception) { }
              }
            }
          }
        }

        // The base currency maps to 1, added only when the download raised no exception.
        rates[currency] = 1;
      }
      catch (Exception) { }

      return rates;
    }

    public void downloadRatesInBackground()
    {
      new Thread(downloadRatesThread) { Name = "CurrencyDownloadThread" }.Start();
    }

    private void downloadRatesThread()
    {
      List<string> codes = new List<string>();
      foreach (Currency currency in DBManager.Instance.GetCurrencies())
      {
        codes.Add(currency.Code);
      }

      Dictionary<string, double> rates = RateUpdater.DownloadRates("USD", codes);
      // More than 10 rates are required, so a failed or sparse download leaves saved rates
      // untouched.
      if (rates.Count > 10)
      {
        DBManager.Instance.SaveRates(rates);
      }
    }
  }
}
