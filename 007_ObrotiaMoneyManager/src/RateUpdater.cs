using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Threading;
using Newtonsoft.Json;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Rates;

namespace Obrotia.MoneyManager
{
  /// <summary>
  /// Downloads the exchange rates as JSON ({"base":"USD","date":...,"rates":{"EUR":0.9,...}}).
  /// </summary>
  internal class RateUpdater
  {
    /// <summary>Address of the rates service, {0} the base currency: the app setting RatesURL.</summary>
    internal static string updateUrl = ConfigurationManager.AppSettings["RatesURL"];

    public static Dictionary<string, double> DownloadRates(string currency, List<string> codes)
    {
      Dictionary<string, double> rates = new Dictionary<string, double>();

      try
      {
        WebRequest request = WebRequest.Create(string.Format(updateUrl, currency));
        using (WebResponse response = request.GetResponse())
        using (StreamReader reader = new StreamReader(response.GetResponseStream()))
        {
          Rate rate = JsonConvert.DeserializeObject<Rate>(reader.ReadToEnd());
          foreach (string code in codes)
          {
            double value;
            if (rate.Rates != null && rate.Rates.TryGetValue(code, out value))
            {
              rates[code] = value;
            }
          }
        }
        // The base currency converts to itself at 1.
        rates[currency] = 1;
      }
      catch (Exception) { }

      return rates;
    }

    public void downloadRatesInBackground()
    {
      new Thread(downloadRatesThread) { Name = "CurrencyDownloadThread", IsBackground = true }.Start();
    }

    private void downloadRatesThread()
    {
      List<string> codes = new List<string>();
      foreach (Currency currency in DBManager.Instance.GetCurrencies())
      {
        codes.Add(currency.Code);
      }

      Dictionary<string, double> rates = DownloadRates("USD", codes);
      // A failed or partial download does not overwrite the stored rates.
      if (rates.Count > 10)
      {
        DBManager.Instance.SaveRates(rates);
      }
    }
  }
}
