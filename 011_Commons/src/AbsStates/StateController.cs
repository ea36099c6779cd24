using System;
using System.Collections.Generic;
using System.Xml;
using Commons.AbsStates.XmlAccess;
using Commons.Helper;

namespace Commons.AbsStates
{
    /// <summary>
    /// Runs one rule file (plain .xml, or the encrypted .snf made from it):
    /// &lt;statecontroller id=".."&gt;
    ///   &lt;state id="Dirty" concatination="OR"&gt; registrykey / file / directory / sqliteentry nodes &lt;/state&gt;
    ///   &lt;action id="Clean"&gt; the same nodes, each one deleted (a registrykey with setto values is set) &lt;/action&gt;
    /// &lt;/statecontroller&gt;
    /// A state exists when its nodes are found (all of them for AND, one for OR).
    /// </summary>
    public class StateController
    {
        private readonly XmlDocument document = new AbSysStatXmlDocument();
        private readonly List<string> currentStateIds = new List<string>();

        public event d_StatesChanged StatesChanged;

        public StateController(string ruleFile)
        {
            try
            {
                document.Load(ruleFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            RefeshStatus();
        }

        public string GetStateId()
        {
            return document.DocumentElement == null ? string.Empty : IsolateAttributeValue(document.DocumentElement, "id");
        }

        public bool StateExists(string stateId)
        {
            return currentStateIds.Contains(stateId);
        }

        /// <summary>
        /// Checks every state again and tells the listeners which exist now.
        /// </summary>
        public void RefeshStatus()
        {
            currentStateIds.Clear();
            if (document.DocumentElement == null)
                return;
            foreach (XmlNode state in document.DocumentElement.SelectNodes("child::state"))
            {
                bool all = IsolateAttributeValue(state, "concatination").ToUpper() != "OR";
                bool exists = all;
                foreach (XmlNode node in state.ChildNodes)
                {
                    if (node.NodeType != XmlNodeType.Element)
                        continue;
                    bool found = CheckExistance(node);
                    exists = all ? exists && found : exists || found;
                }
                if (exists)
                    currentStateIds.Add(IsolateAttributeValue(state, "id"));
            }
            if (StatesChanged != null)
                StatesChanged(new List<string>(currentStateIds), GetStateId());
        }

        public void PerformAction(string actionId)
        {
            if (document.DocumentElement == null)
                return;
            foreach (XmlNode action in document.DocumentElement.SelectNodes("child::action"))
            {
                if (IsolateAttributeValue(action, "id") != actionId)
                    continue;
                foreach (XmlNode node in action.ChildNodes)
                {
                    if (node.NodeType != XmlNodeType.Element)
                        continue;
                    try
                    {
                        Perform(node);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            }
            RefeshStatus();
        }

        private static bool CheckExistance(XmlNode node)
        {
            try
            {
                switch (node.Name)
                {
                    case "registrykey":
                        return RegistryXmlHelper.CheckExistance(node);
                    case "file":
                        return FilesOf(node).Count > 0;
                    case "directory":
                        return DirectoryXmlHelper.CheckExistance(node);
                    case "sqliteentry":
                        return SqliteXmlHelper.CheckExistance(node);
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            return false;
        }

        private static List<string> FilesOf(XmlNode node)
        {
            return FileXmlHelper.GetFilesList(XmlAccess.EnvironmentHelper.ReplaceVariables(node.SelectSingleNode("child::path").InnerText));
        }

        private static void Perform(XmlNode node)
        {
            switch (node.Name)
            {
                case "registrykey":
                    if (node.SelectSingleNode("child::value/setto") != null)
                        RegistryXmlHelper.SetValueData(node);
                    else
                        RegistryXmlHelper.DeleteRegistryKey(node);
                    break;
                case "file":
                    foreach (string path in FilesOf(node))
                        DataManager.StaticDataManager.DeleteFile(path);
                    break;
                case "directory":
                    DirectoryXmlHelper.DeleteDirectory(node);
                    break;
                case "sqliteentry":
                    SqliteXmlHelper.DeleteEntry(node);
                    break;
            }
        }

        /// <summary>
        /// The attribute's value, or an empty string when the node has none.
        /// </summary>
        public static string IsolateAttributeValue(XmlNode node, string attributeName)
        {
            XmlAttribute attribute = node.Attributes == null ? null : node.Attributes[attributeName];
            return attribute == null ? string.Empty : attribute.Value;
        }

        /// <summary>
        /// Writes the .snf form of a plain rule file beside it.
        /// </summary>
        public static void ConvertXmlFileToSnf(string xmlFile)
        {
            AbSysStatXmlDocument.ConvertToSnf(xmlFile, System.IO.Path.ChangeExtension(xmlFile, ".snf"));
        }
    }
}
