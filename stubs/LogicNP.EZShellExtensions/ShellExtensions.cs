// Stand-in for LogicNP.EZShellExtensions (commercial, not to be had): the base classes of column,
// info-tip and context-menu shell extensions, with the members 001 uses. Explorer calls an
// extension through COM; here a host calls the public methods marked "shell call" instead.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace LogicNP.EZShellExtensions
{
    /// <summary>A file extension (".eml"), "*" for every file or "Folder" that an extension serves.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public class TargetExtensionAttribute : Attribute
    {
        public TargetExtensionAttribute(string extension, bool isExtension)
        {
            Extension = extension;
        }

        public string Extension { get; }
    }

    public abstract class ShellExtension
    {
        /// <summary>The extensions registered on this machine, in the order of registration.</summary>
        public static readonly List<Type> RegisteredExtensions = new List<Type>();

        public static void RegisterExtension(Type t)
        {
            if (!RegisteredExtensions.Contains(t)) RegisteredExtensions.Add(t);
        }

        public static void UnRegisterExtension(Type t)
        {
            RegisteredExtensions.Remove(t);
        }

        protected virtual bool OnInitialize()
        {
            return true;
        }
    }

    public class ColumnInfoEventArgs : EventArgs
    {
        public ColumnInfoEventArgs(int index)
        {
            Index = index;
        }

        public int Index { get; }
        public string ColumnTitle { get; set; }
        public string ColumnDescription { get; set; }
    }

    public class ItemDataEventArgs : EventArgs
    {
        public ItemDataEventArgs(int index, string path)
        {
            Index = index;
            Path = path;
            Attributes = File.GetAttributes(path);
        }

        public int Index { get; }
        public string Path { get; }
        public FileAttributes Attributes { get; }
    }

    public abstract class ColumnExtension : ShellExtension
    {
        protected abstract bool OnGetColumnInfoEx(ColumnInfoEventArgs e);
        protected abstract string OnGetItemDataEx(ItemDataEventArgs e);

        /// <summary>Shell call: the column at this index, or null past the last column.</summary>
        public ColumnInfoEventArgs GetColumnInfo(int index)
        {
            if (index == 0 && !OnInitialize()) return null;
            var e = new ColumnInfoEventArgs(index);
            return OnGetColumnInfoEx(e) ? e : null;
        }

        /// <summary>Shell call: the cell of the column at this index for a file or folder.</summary>
        public string GetItemData(int index, string path)
        {
            return OnGetItemDataEx(new ItemDataEventArgs(index, path));
        }
    }

    public abstract class InfoTipExtension : ShellExtension
    {
        protected string TargetFile { get; private set; }

        protected abstract string OnGetInfoTip();

        /// <summary>Shell call: the tip shown when the pointer rests on the file.</summary>
        public string GetInfoTip(string file)
        {
            TargetFile = file;
            return OnInitialize() ? OnGetInfoTip() : null;
        }
    }

    public class ShellMenu
    {
        public List<ShellMenuItem> Items { get; } = new List<ShellMenuItem>();

        public ShellMenuItem AddItem(string caption, string verb, string helpString)
        {
            var item = new ShellMenuItem { Caption = caption, Verb = verb };
            Items.Add(item);
            return item;
        }
    }

    public class ShellMenuItem
    {
        public string Caption { get; set; }
        public string Verb { get; set; }
        public bool Separator { get; set; }
        public bool OwnerDraw { get; set; }
        public bool HasSubMenu { get; set; }
        public ShellMenu SubMenu { get; } = new ShellMenu();
    }

    public class GetMenuitemsEventArgs : EventArgs
    {
        public ShellMenu Menu { get; } = new ShellMenu();
    }

    public class ExecuteItemEventArgs : EventArgs
    {
        public ShellMenuItem MenuItem { get; }
    }

    public class EZSMeasureItemEventArgs : MeasureItemEventArgs
    {
        public EZSMeasureItemEventArgs(Graphics graphics, ShellMenuItem menuItem) : base(graphics, 0)
        {
            MenuItem = menuItem;
        }

        public ShellMenuItem MenuItem { get; }
    }

    public class EZSDrawItemEventArgs : DrawItemEventArgs
    {
        public EZSDrawItemEventArgs(Graphics graphics, Rectangle bounds, ShellMenuItem menuItem)
            : base(graphics, SystemInformation.MenuFont, bounds, 0, DrawItemState.None, SystemColors.MenuText, SystemColors.Menu)
        {
            MenuItem = menuItem;
        }

        public ShellMenuItem MenuItem { get; }
    }

    public abstract class ContextMenuExtension : ShellExtension
    {
        protected string[] TargetFiles { get; private set; }

        protected abstract void OnGetMenuItems(GetMenuitemsEventArgs e);
        protected abstract bool OnExecuteMenuItem(ExecuteItemEventArgs e);
        protected virtual void OnMeasureMenuItem(EZSMeasureItemEventArgs e) { }
        protected virtual void OnDrawMenuItem(EZSDrawItemEventArgs e) { }

        /// <summary>Shell call: the menu items for the selected files and folders.</summary>
        public ShellMenu QueryContextMenu(string[] files)
        {
            TargetFiles = files;
            var e = new GetMenuitemsEventArgs();
            if (OnInitialize()) OnGetMenuItems(e);
            return e.Menu;
        }

        /// <summary>Shell call: the size of an owner-drawn item.</summary>
        public Size MeasureItem(Graphics graphics, ShellMenuItem item)
        {
            var e = new EZSMeasureItemEventArgs(graphics, item);
            OnMeasureMenuItem(e);
            return new Size(e.ItemWidth, e.ItemHeight);
        }

        /// <summary>Shell call: draws an owner-drawn item into its bounds.</summary>
        public void DrawItem(Graphics graphics, Rectangle bounds, ShellMenuItem item)
        {
            OnDrawMenuItem(new EZSDrawItemEventArgs(graphics, bounds, item));
        }
    }
}
