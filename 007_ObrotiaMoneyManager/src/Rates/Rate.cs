/*
 * Holds a JSON rates payload, with its base code, date string and code-to-rate map.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

namespace Obrotia.MoneyManager.Rates
{
  internal class Rate
  {
    [JsonProperty("base")]
    public string Base { get; set; }

    [JsonProperty("date")]
    public string Date { get; set; }

    [JsonProperty("rates")]
    public Dictionary<string, double> Rates { get; set; }
  }
}
