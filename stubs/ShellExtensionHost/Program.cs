// Example host for 001's shell extensions: it does Explorer's part, which is not here. Like COM
// registration of the assembly it runs the extensions' [ComRegisterFunction] methods, then asks
// each registered extension that serves a file or folder given on the command line for its
// columns and values, its info tip and its menu (owner-drawn items are measured and drawn off
// screen).
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using LogicNP.EZShellExtensions;

namespace ShellExtensionHost
{
    static class Program
    {
        static void Main(string[] args)
        {
            foreach (var type in Assembly.Load("EmailOpenViewProEMLextension").GetTypes())
                foreach (var method in type.GetMethods(BindingFlags.Public | BindingFlags.Static))
                    if (method.IsDefined(typeof(ComRegisterFunctionAttribute), false))
                        method.Invoke(null, new object[] { type });

            foreach (var path in args)
            {
                Console.WriteLine(path);
                foreach (var type in ShellExtension.RegisteredExtensions.Where(t => Serves(t, path)))
                {
                    switch (Activator.CreateInstance(type))
                    {
                        case ColumnExtension columns:
                            Console.WriteLine("  Columns:");
                            for (var i = 0; columns.GetColumnInfo(i) is ColumnInfoEventArgs column; i++)
                                Console.WriteLine("    " + column.ColumnTitle + ": " + columns.GetItemData(i, path));
                            break;
                        case InfoTipExtension tip:
                            Console.WriteLine("  Info tip:");
                            Console.WriteLine("    " + tip.GetInfoTip(path).Replace("\n", "\n    "));
                            break;
                        case ContextMenuExtension menu:
                            Console.WriteLine("  Menu:");
                            PrintMenu(menu, menu.QueryContextMenu(new[] { path }), "    ");
                            break;
                    }
                }
            }
        }

        // Targets: an extension such as ".eml", "*" for every file, "Folder"; none for a column handler.
        static bool Serves(Type type, string path)
        {
            var targets = (TargetExtensionAttribute[])type.GetCustomAttributes(typeof(TargetExtensionAttribute), false);
            var folder = Directory.Exists(path);
            return targets.Length == 0 || targets.Any(t => folder
                ? t.Extension == "Folder"
                : t.Extension == "*" || string.Equals(t.Extension, Path.GetExtension(path), StringComparison.OrdinalIgnoreCase));
        }

        static void PrintMenu(ContextMenuExtension extension, ShellMenu menu, string indent)
        {
            using (var bitmap = new Bitmap(400, 40))
            using (var graphics = Graphics.FromImage(bitmap))
            {
                foreach (var item in menu.Items)
                {
                    var line = indent + (item.Separator ? "----" : item.Caption + " [" + item.Verb + "]");
                    if (item.OwnerDraw)
                    {
                        var size = extension.MeasureItem(graphics, item);
                        extension.DrawItem(graphics, new Rectangle(Point.Empty, size), item);
                        line += " (owner-drawn, " + size.Width + "x" + size.Height + ")";
                    }
                    Console.WriteLine(line);
                    if (item.HasSubMenu) PrintMenu(extension, item.SubMenu, indent + "  ");
                }
            }
        }
    }
}
