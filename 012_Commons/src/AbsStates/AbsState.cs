/*
 * Declares two callback signatures: one passes a string-to-string map of query results, the other
 * passes the current state IDs with their controller's ID.
 */
using System.Collections.Generic;
using Commons.AbsStates;
using Commons.XmlHandlers;
namespace Commons.AbsStates
{
    public delegate void d_ResultsChanged(Dictionary<string, string> queryResultsList);
    public delegate void d_StatesChanged(List<string> currentStateIDs, string stateControllerId);
}
