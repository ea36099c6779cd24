/*
 * Declares callback signatures for state-ID changes per controller and for query-result maps, plus
 * the interface through which a UI registers controllers, receives displayed-state changes and
 * runs click actions.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Commons.GUI;

namespace Commons.AbsStates
{
    public delegate void d_StatesChanged(List<string> currentStateIDs, string stateControllerId);
    public delegate void d_ResultsChanged(Dictionary<string, string> queryResultsList);


}

namespace Commons.AbsStates.Interfaces
{
    public interface IAbsStateUi
    {
        void AddStateController(StateController stateController);

        void DisplayedStatesChanged(List<string> currentStateIDs, string stateControllerId);

        void PerformClickAction(string actionId);
    }
}
