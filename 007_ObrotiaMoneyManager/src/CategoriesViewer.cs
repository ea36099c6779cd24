/*
 * Shows income and expense categories as a two-level tree under two fixed root nodes and lets the
 * user add, edit, delete, export and print them. RefreshData rebuilds the whole tree from the DAL
 * lists. Each node's Tag marks its level: an ExpenseType on the roots, a Category on the middle
 * level and a SubCategory on the leaves. OnAdd, OnEdit and OnDelete branch on that Tag, write the
 * change through DALManager, then patch only the affected nodes instead of reloading. The context
 * menu and the right-click handler make sure exactly one node is selected before any of these run.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using System.IO;

namespace Obrotia.MoneyManager
{
    public partial class CategoriesViewer : XtraUserControl
    {
        public CategoriesViewer()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Menu and column captions are translated before the profile check, so the labels update
        /// even when no profile is loaded and the tree is left as it was.
        /// </summary>
        public void RefreshData()
        {
            //labels
            lblTitle.Text = Config.Language.GetTranslation("CategoriesViewer.lblTitle", "  Categories");
            mnuAdd.Text = Config.Language.GetTranslation("Mainform.btnAddCategory", "Add");
            mnuEdit.Text = Config.Language.GetTranslation("Mainform.btnEditCategory", "Edit");
            mnuDelete.Text = Config.Language.GetTranslation("Mainform.btnDeleteCategory", "Delete");
            // The captions are set by position: column 0 holds the name and column 2 holds the
            // monthly limit. The guard keeps the indexer in range if the column set is smaller.
            if (treeCategories.Columns.Count > 2)
            {
                treeCategories.Columns[0].Caption = Config.Language.GetTranslation("Mainform.CategoriesViewer.Name", "Name");
                treeCategories.Columns[2].Caption = Config.Language.GetTranslation("Mainform.CategoriesViewer.MonthlyLimit", "Monthly limit");
            }

            if (!DBManager.Instance.IsProfileLoaded) return;

            // The limit column is switched from plain numeric to the shared money format string
            // once data is about to be shown.
            colMonthlyLimit.Format.FormatType = DevExpress.Utils.FormatType.Custom;
            colMonthlyLimit.Format.Format = MoneyFormatter.Default;

            try
            {
                List<Category> categories = DALManager.GetAllCategories();
                List<SubCategory> subCategories = DALManager.GetAllSubCategories();

                // Each node's value array is ordered to match the column order: name, image index,
                // monthly limit. The image index is 0 for roots, 1 for categories and 2 for
                // subcategories, matching the Folder, Accounts and New entries in imageList.
                treeCategories.Nodes.Clear();
                treeCategories.BeginUnboundLoad();
                // The root nodes carry only two values, so their limit cell stays empty. Their Tag
                // is the ExpenseType, which OnAdd reads to decide that a new top-level category is
                // being created.
                TreeListNode iNode = treeCategories.AppendNode(new object[] { Config.Language.GetTranslation("Common.Income", "Income"), 0 }, null, ExpenseType.Income);
                TreeListNode eNode = treeCategories.AppendNode(new object[] { Config.Language.GetTranslation("Common.Expense", "Expense"), 0 }, null, ExpenseType.Expense);

                // For each category, the whole subcategory list is scanned for rows whose
                // CategoryID matches, so children are attached in list order. A category whose
                // ExpenseType is neither Income nor Expense gets no node.
                categories.ForEach(delegate(Category c) {
                    if (c.ExpenseType == ExpenseType.Income)
                    {
                        // A zero limit is stored as null so the cell is blank. For example, a
                        // limit of 0 shows nothing, while 150 is shown with the money format.
                        TreeListNode node = treeCategories.AppendNode(new object[] { c.Name, 1, c.MonthlyLimit == 0 ? (object)null : c.MonthlyLimit }, iNode, c);
                        subCategories.ForEach(delegate(SubCategory s)
                        {
                            if (s.CategoryID == c.ID)
                                treeCategories.AppendNode(new object[] { s.Name, 2, s.MonthlyLimit == 0 ? (object)null : s.MonthlyLimit }, node, s);
                        });
                    }
                    if (c.ExpenseType == ExpenseType.Expense)
                    {
                        TreeListNode node = treeCategories.AppendNode(new object[] { c.Name, 1, c.MonthlyLimit == 0 ? (object)null : c.MonthlyLimit }, eNode, c);
                        subCategories.ForEach(delegate(SubCategory s)
                        {
                            if (s.CategoryID == c.ID)
                                treeCategories.AppendNode(new object[] { s.Name, 2, s.MonthlyLimit == 0 ? (object)null : s.MonthlyLimit }, node, s);
                        });
                    }
                });
                iNode.Expanded = eNode.Expanded = true;
            }
            catch (Exception ex)
            {
                MyLog.Logging.Log("CategoriesViewer.RefreshData", ex.Message, ex.StackTrace);
                // The error is logged and then rethrown with its stack intact, so callers still
                // see the failure.
                throw;
            }
            treeCategories.EndUnboundLoad();
        }        

        private void contextMenu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // The menu is suppressed unless exactly one node is selected, which matches the guard
            // at the start of OnAdd, OnEdit and OnDelete.
            if (treeCategories.Selection == null || treeCategories.Selection.Count != 1)
            {
                e.Cancel = true;
                return;
            }

            object o = treeCategories.Selection[0].Tag;
            if (o == null)
            {
                // Add stays enabled here, while Edit and Delete need a node that carries a Tag.
                mnuEdit.Enabled = mnuDelete.Enabled = false;
                return;
            }

            mnuEdit.Enabled = mnuDelete.Enabled = true;
        }

        private void treeCategories_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                // On a right click, the node under the cursor is focused first, so the context
                // menu and the handlers act on the row that was clicked rather than on the earlier
                // selection.
                DevExpress.XtraTreeList.TreeListHitInfo hit = treeCategories.CalcHitInfo(e.Location);
                if (hit != null)
                {
                    treeCategories.SetFocusedNode(hit.Node);
                }
            }
        }

        private void mnuAdd_Click(object sender, EventArgs e)
        {
            OnAdd();
        }

        private void mnuEdit_Click(object sender, EventArgs e)
        {
            OnEdit();
        }

        private void mnuDelete_Click(object sender, EventArgs e)
        {
            OnDelete();
        }

        /// <summary>
        /// The parent node's Tag picks the case. An ExpenseType root gets a new Category, a
        /// Category node gets a new SubCategory, and a SubCategory is refused because the tree is
        /// limited to two levels.
        /// </summary>
        public void OnAdd()
        {
            if (treeCategories.Selection == null || treeCategories.Selection.Count != 1) return;

            TreeListNode node = treeCategories.Selection[0];

            if (node.Tag.GetType() == typeof(SubCategory))
            {
                MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("Category.NoSubSubCategories", "The categories are limited to two levels. \r\n It is not possible to create subcategories for subcategories!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                return;
            }

            bool isCategory = false;
            ExpenseType et = ExpenseType.Other;
            if (node.Tag.GetType() == typeof(ExpenseType))
            {
                isCategory = true;
                et = (ExpenseType)node.Tag;
            }

            // The dialog opens empty with a zero limit. Its first argument tells it whether a
            // category or a subcategory is being created.
            AddEditCategory frm = new AddEditCategory(isCategory, null, 0d);
            if (frm.ShowDialog() == DialogResult.OK)
            {                
                if (isCategory)
                {
                    // Duplicates are matched without regard to case within the same ExpenseType.
                    // For example, adding "food" when "Food" already exists under Expense is
                    // rejected.
                    Category c = DALManager.GetAllCategories().Find(p => p.Name.ToLower() == frm.NewName.ToLower() && p.ExpenseType == et);
                    if (c != null)
                    {
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                        return;
                    }

                    Category cat = new Category();
                    cat.Name = frm.NewName;
                    cat.MonthlyLimit = frm.NewMonthlyLimit;
                    // The ExpenseType is taken from the root node's Tag, so the new category lands
                    // under the root that was selected.
                    cat.ExpenseType = (ExpenseType)node.Tag;
                    DALManager.AddEditCategory(cat);

                    // The new node is appended in place and focused, so the tree does not need a
                    // full RefreshData.
                    TreeListNode nd = treeCategories.AppendNode(new object[] { cat.Name, 1, cat.MonthlyLimit == 0 ? (object)null : cat.MonthlyLimit }, node, cat);

                    treeCategories.SetFocusedNode(nd);
                    
                }
                else
                {
                    if (node.Tag.GetType() == typeof(Category))
                    {
                        Category ca = (Category)node.Tag;
                        // Subcategory names only need to be unique within their parent category,
                        // again without regard to case.
                        SubCategory s = DALManager.GetAllSubCategories().Find(p => p.Name.ToLower() == frm.NewName.ToLower() && p.CategoryID == ca.ID);
                        if (s != null)
                        {
                            MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                            return;
                        }

                        SubCategory sc = new SubCategory();
                        sc.Name = frm.NewName;
                        sc.MonthlyLimit = frm.NewMonthlyLimit;
                        sc.CategoryID = (node.Tag as Category).ID;
                        DALManager.AddEditSubCategory(sc);

                        Category c = ((Category)node.Tag);
                        // The parent row's limit cell is refreshed from the DAL only when both the
                        // parent and the new subcategory have a nonzero limit.
                        if (c.MonthlyLimit != 0 && sc.MonthlyLimit != 0)
                        node.SetValue(2, DALManager.GetCategoryMonthlyLimit(sc.CategoryID));

                        TreeListNode nd = treeCategories.AppendNode(new object[] { sc.Name, 2, sc.MonthlyLimit == 0 ? (object)null : sc.MonthlyLimit }, node, sc);

                        treeCategories.SetFocusedNode(nd);
                    }
                }
            }
        }

        public void OnEdit()
        {
            if (treeCategories.Selection == null || treeCategories.Selection.Count != 1) return;

            TreeListNode node = treeCategories.Selection[0];

            if (node == null || node.Tag == null) return;
                        
            bool isCategory = node.Tag is Category;

            AddEditCategory frm = new AddEditCategory(isCategory, node.GetValue(0).ToString(), Convert.ToDouble(node.GetValue(2)));
            if (frm.ShowDialog() == DialogResult.OK)
            {
                if (isCategory)
                {
                    Category c = node.Tag as Category;
                    // A Tag of the wrong type makes the as-cast return null, and the method then
                    // returns without saving.
                    if (c == null) return;

                    c.Name = frm.NewName;
                    c.MonthlyLimit = frm.NewMonthlyLimit;

                    DALManager.AddEditCategory(c);

                    node.SetValue(0, c.Name);
                    node.SetValue(2, c.MonthlyLimit == 0 ? (object)null : c.MonthlyLimit);

                    treeCategories.SetFocusedNode(node);
                }
                else
                {
                    SubCategory sc = node.Tag as SubCategory;
                    // Root nodes reach this branch because their Tag is an ExpenseType. The
                    // as-cast gives null there, so nothing is saved for them.
                    if (sc == null) return;

                    sc.Name = frm.NewName;
                    sc.MonthlyLimit = frm.NewMonthlyLimit;
                    DALManager.AddEditSubCategory(sc);

                    node.SetValue(0, sc.Name);
                    node.SetValue(2, sc.MonthlyLimit == 0 ? (object)null : sc.MonthlyLimit);
                    // After a subcategory edit, the parent category's limit cell is reloaded from
                    // the DAL, but only when the parent has a nonzero limit of its own.
                    Category c = (Category)node.ParentNode.Tag;
                    if (c.MonthlyLimit != 0)
                    node.ParentNode.SetValue(2, DALManager.GetCategoryMonthlyLimit(sc.CategoryID));

                    treeCategories.SetFocusedNode(node);
                }
            }
        }

        public void OnDelete()
        {
            if (treeCategories.Selection == null || treeCategories.Selection.Count != 1) return;

            TreeListNode node = treeCategories.Selection[0];

            if (node.Tag == null) return;

            bool isCategory = node.Tag is Category;

            string question = Config.Language.GetTranslation("CategoriesViewer.ConfirmCategoryDelete", "Are you sure you want to delete this Category?");
            // The confirmation wording depends on the level of the node being deleted.
            if (!isCategory) question = Config.Language.GetTranslation("CategoriesViewer.ConfirmSubCategoryDelete", "Are you sure you want to delete this SubCategory?");
            // A Cancel result from the message box aborts the delete before anything is written.
            if (MyMessageBox.ShowBox(Config.ApplicationName, question, Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) == DialogResult.Cancel) return;


            // Root nodes have an ExpenseType Tag, so the SubCategory cast below gives null and
            // they are never deleted.
            if (isCategory)
            {
                Category c = node.Tag as Category;
                if (c == null) return;
                DALManager.DeleteCategory(c);
            }
            else
            {
                SubCategory sc = node.Tag as SubCategory;
                if (sc == null) return;
                DALManager.DeleteSubCategory(sc);
            }
            // The node is removed from its parent's collection after the DAL delete, so the tree
            // matches storage without a reload.
            node.ParentNode.Nodes.Remove(node);

        }

        private void treeCategories_MouseDoubleClick(object sender, MouseEventArgs e)
        {
           
            // A double click follows the same path as the Edit menu item, including the
            // single-selection guard.
            OnEdit();
          
        }

        public void Export()
        {
            ExportFileDialog dlg = new ExportFileDialog();

            // The suggested file name is the translated title placed on the user's desktop. The
            // export dialog decides the final name and extension.
            string filename = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Config.Language.GetTranslation("Mainform.grpCategories", "Categories"));

            if (dlg.ShowFileDialog(filename) == DialogResult.OK)
            {
                // Each supported format maps to the matching tree export call. Any other format
                // value writes nothing.
                switch (dlg.Format)
                {
                    case ExportFileFormat.Pdf:
                        treeCategories.ExportToPdf(dlg.FileName);
                        break;
                    case ExportFileFormat.Html:
                        treeCategories.ExportToHtml(dlg.FileName);
                        break;
                    case ExportFileFormat.Excel:
                        treeCategories.ExportToXls(dlg.FileName);
                        break;
                    case ExportFileFormat.Rtf:
                        treeCategories.ExportToRtf(dlg.FileName);
                        break;
                }
            }
        }

        public void Print()
        {
            // The tree is printed as it is currently shown, so collapsed branches and blank limit
            // cells appear the same way in the preview.
            treeCategories.ShowPrintPreview();
        }
    }
}
