/*
 * Contract for a UI that takes state controllers, shows the states they report, and runs a click
 * action chosen by ID.
 */
using System.Collections.Generic;

namespace Commons.AbsStates.Interfaces
{
    public interface IAbsStateUi
    {
        void AddStateController(StateController stateController);
        void DisplayedStatesChanged(List<string> currentStateIDs, string stateControllerId);
        void PerformClickAction(string actionId);
    }
}
