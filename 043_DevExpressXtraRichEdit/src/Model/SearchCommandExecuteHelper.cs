/*
 * Tracks which kind of search command is running and in which direction. It resets the shared
 * SearchContext when the logical kind of operation changes, or when the user moves the selection
 * between searches. Begin and end calls nest through a counter. Only the outermost BeginExecute
 * records the action and detaches the selection-changed handler, and only the matching outermost
 * EndExecute re-attaches it.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using DevExpress.Utils;

#endregion

namespace DevExpress.XtraRichEdit.Model {
	public enum EditingLogicalAction {
		None = 0,
		FindReplaceForward, 
		FindReplaceBackward, 
		ReplaceAllForward, 
		ReplaceAllBackward
	}
	#region SearchCommandExecuteHelper
	public class SearchCommandExecuteHelper {
		/// <summary>
		/// Find and Replace map to the same logical action, so switching between them keeps search
		/// progress. ReplaceAll, or a change of direction, maps to a different action and triggers
		/// a reset.
		/// </summary>
		static readonly Dictionary<int, EditingLogicalAction> EditingLogicalActions = CreateEditingLogicalActions();
		static Dictionary<int, EditingLogicalAction> CreateEditingLogicalActions() {
			return new Dictionary<int, EditingLogicalAction>() { 
				{GetHashCode(SearchAction.Find, Direction.Forward), EditingLogicalAction.FindReplaceForward},
				{GetHashCode(SearchAction.Find, Direction.Backward), EditingLogicalAction.FindReplaceBackward},
				{GetHashCode(SearchAction.Replace, Direction.Forward), EditingLogicalAction.FindReplaceForward},
				{GetHashCode(SearchAction.Replace, Direction.Backward), EditingLogicalAction.FindReplaceBackward},
				{GetHashCode(SearchAction.ReplaceAll, Direction.Forward), EditingLogicalAction.ReplaceAllForward},
				{GetHashCode(SearchAction.ReplaceAll, Direction.Backward), EditingLogicalAction.ReplaceAllBackward}
			};
		}
		/// <summary>
		/// Packs the action above the low three bits and the direction into them, which keeps keys
		/// distinct while the direction value stays below 8. For example, action 2 with direction 1
		/// gives 16 or 1, which is 17.
		/// </summary>
		static int GetHashCode(SearchAction action, Direction direction) {
			return ((int)action << 3) | (int)direction;
		}
		/// <summary>
		/// Starts as None, which no table entry yields, so the first BeginExecute always resets the
		/// search context.
		/// </summary>
		EditingLogicalAction editingLogicalAction;
		SearchAction action;
		SearchContext searchContext;
		Direction direction;
		/// <summary>
		/// Nesting depth of BeginExecute calls; a value above zero means a command is executing.
		/// </summary>
		int suspendCount;
		public SearchCommandExecuteHelper(SearchContext searchContext) {
			Guard.ArgumentNotNull(searchContext, "searchContext");
			this.searchContext = searchContext;
		}
		#region Properties
		public SearchAction Action { get { return action; } }
		public Direction Direction { get { return direction; } }
		public EditingLogicalAction EditingLogicalAction { get { return editingLogicalAction; } }
		public bool IsExecuteLocked { get { return suspendCount > 0; } }
		protected internal SearchContext SearchContext { get { return searchContext; } }
		protected internal DocumentModel DocumentModel { get { return SearchContext.DocumentModel; } }
		#endregion
		public void BeginExecute(SearchAction action, Direction direction) {
			if (!IsExecuteLocked) {
				this.action = action;
				this.direction = direction;
				// A pair missing from the table makes the dictionary indexer throw
				// KeyNotFoundException.
				EditingLogicalAction newEditingLogicalAction = EditingLogicalActions[GetHashCode(action, direction)];
				if (editingLogicalAction != newEditingLogicalAction) {
					editingLogicalAction = newEditingLogicalAction;
					SearchContext.ResetState();
				}
				// Unsubscribing first prevents this command's own selection changes from resetting
				// the context. It also avoids a double subscription, since removing a handler that
				// is not attached does nothing.
				DisableHandling();
			}
			this.suspendCount++;
		}
		public void EndExecute() {
			this.suspendCount--;
			if (this.suspendCount == 0)
				EnableHandling();
		}
		/// <summary>
		/// Called when the counter reaches zero. From then on, any selection change made outside a
		/// search command resets the search state.
		/// </summary>
		protected internal void EnableHandling() {
			if (!IsExecuteLocked)
				DocumentModel.InnerSelectionChanged += OnSelectionChanged;
		}
		protected internal void DisableHandling() {
			DocumentModel.InnerSelectionChanged -= OnSelectionChanged;
		}
		protected internal void OnSelectionChanged(object sender, EventArgs e) {
			SearchContext.ResetState();
		}
	}
	#endregion
}
