/*
 * Runs a single find step as a selection command. It asks a lazily created TextSearchProvider for
 * the next match and selects it. When nothing more is found, it raises the search-complete event
 * and may restore the selection that was saved before the search began. Execution is bracketed by
 * the search context's execute helper, so the command's own selection changes do not reset the
 * shared search state. Subclasses supply only the search direction and the provider.
 */
#region Using Directives

using System;
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.XtraRichEdit.Commands.Internal;
using DevExpress.XtraRichEdit.Layout;
using DevExpress.XtraRichEdit.Model;
using DevExpress.XtraRichEdit.API.Native;
using DevExpress.XtraRichEdit.API.Native.Implementation;
using DevExpress.XtraRichEdit.Services;
using DevExpress.XtraRichEdit.Utils;

#endregion

namespace DevExpress.XtraRichEdit.Commands {
	#region FindAndSelectCommandBase
	public abstract class FindAndSelectCommandBase : RichEditSelectionCommand {
		TextSearchProvider searchProvider; 
		protected FindAndSelectCommandBase(IRichEditControl control)
			: base(control) {
		}
		#region Properties
		protected internal override bool TryToKeepCaretX { get { return false; } }
		protected internal override bool TreatStartPositionAsCurrent { get { return false; } }
		protected internal override bool ExtendSelection { get { return false; } }
		protected abstract Direction Direction { get; }
		protected internal override DocumentLayoutDetailsLevel UpdateCaretPositionBeforeChangeSelectionDetailsLevel { get { return DocumentLayoutDetailsLevel.None; } }
		protected SearchParameters SearchParameters { get { return DocumentModel.SearchParameters; } }
		protected SearchContext SearchContext { get { return DocumentModel.SearchContext; } }
		protected SearchAction Action { get { return SearchAction.Find; } }
		#endregion
		protected override void UpdateUIStateCore(ICommandUIState state) {
			state.Checked = false;
			// The command is offered only while the document's search parameters hold a non-empty
			// search string.
			state.Enabled = !string.IsNullOrEmpty(DocumentModel.SearchParameters.SearchString);
			state.Visible = true;
		}
		/// <summary>
		/// BeginExecute detaches the selection-changed handler that resets search state, and
		/// EndExecute in the finally block re-attaches it even if the search throws.
		/// </summary>
		protected internal override void ExecuteCore() {
			SearchContext.ExecuteHelper.BeginExecute(Action, Direction);
			try {
				base.ExecuteCore();
			}
			finally {
				SearchContext.ExecuteHelper.EndExecute();
			}
		}
		protected internal override void ChangeSelection(Selection selection) {
			if (string.IsNullOrEmpty(SearchParameters.SearchString))
				return;
			RunInfo runInfo = FindNextPosition();
			if (runInfo != null) {
				selection.Start = runInfo.Start.LogPosition;
				// The match end is inclusive while the selection end is exclusive, hence the plus
				// one. For example, a match at positions 10 through 14 selects Start 10, End 15.
				selection.End = runInfo.End.LogPosition + 1;
			}
			else
				OnSearchComplete(selection);
		}
		/// <summary>
		/// Creates the provider on first use and reuses it for the lifetime of this command
		/// instance.
		/// </summary>
		protected internal virtual RunInfo FindNextPosition() {
			if (searchProvider == null)
				searchProvider = CreateTextSearchProvider();
			return searchProvider.FindNextPosition();
		}
		protected abstract TextSearchProvider CreateTextSearchProvider();
		/// <summary>
		/// The event is raised on every failed step. The selection is put back to the saved
		/// anchors, and the context is cleared, only when the context reports EndOfSearch.
		/// </summary>
		protected internal virtual void OnSearchComplete(Selection selection) {
			RaiseFindCompleteEvent();
			if (SearchContext.EndOfSearch) {
				RestoreSelection(selection);
				SearchContext.ResetState();
			}
		}
		protected internal virtual void RestoreSelection(Selection selection) {
				selection.Start = SearchContext.StartSelectionAnchor.Position.LogPosition;
				selection.End = SearchContext.EndSelectionAnchor.Position.LogPosition;
		}
		protected internal virtual void RaiseFindCompleteEvent() {
			SearchCompleteEventArgs e = SearchContext.CreateEventArgs(SearchParameters.SearchString, SearchParameters.ReplaceString);
			InnerControl.RaiseSearchComplete(e);
		}
		/// <summary>
		/// Keeps the position unchanged; the real movement happens in ChangeSelection.
		/// </summary>
		protected internal override DocumentLogPosition ChangePosition(DocumentModelPosition pos) {
			return pos.LogPosition;
		}
		protected internal override bool CanChangePosition(DocumentModelPosition pos) {
			return true;
		}
	}
	#endregion
}
