/*
 * Reads, tests, deletes and writes Windows registry keys and values described by an XML node with
 * children hive, path and value. Every public entry point first resolves the hive (HKCU or HKLM)
 * and a backslash-terminated path. GetMatchingKeys then turns that path into the list of existing
 * keys, expanding '*' segments by walking subkeys recursively. Existence checks and GetValuesData
 * compare the named value's data in each key against a 'contains' wildcard or an 'equals' string.
 * DeleteRegistryKey removes each matched key tree through its parent, and SetValueData writes
 * DWORD values into keys opened for writing.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Xml;
using Commons.Helper;

namespace Commons.AbsStates.XmlAccess
{
   internal class RegistryXmlHelper
   {
      /// <summary>
      /// Dispatches on the node's 'type' attribute: 'key' only requires a matching key, 'value'
      /// also requires matching value data, and an empty or other type throws.
      /// </summary>
      public static bool CheckExistance(XmlNode registryKeyNode)
      {
         string type = StateController.IsolateAttributeValue(registryKeyNode, "type");
         if (String.IsNullOrEmpty(type))
         {
            throw new Exception("registrykey node has no type attribute");
         }
         switch (type)
         {
            case "key":
               return CheckKeyExistance(registryKeyNode);
            case "value":
               return CheckValueExistance(registryKeyNode);
            default:
               throw new Exception("registrykey node has invalid type attribute : '" + type + "'.");
         }
      }

      private static bool CheckValueExistance(XmlNode node)
      {
         // Passing true stops the search at the first matching value, since only presence matters
         // here.
         List<string> results = GetValuesData(node, true);
         return results.Count > 0;
      }

      /// <summary>
      /// Returns the data strings of the named value from each matching key whose data passes the
      /// 'contains' or 'equals' test, or only the first such string when endIfOneDataSetWasFound is
      /// true.
      /// </summary>
      public static List<string> GetValuesData(XmlNode node, bool endIfOneDataSetWasFound)
      {
         // find the hive
         RegistryKey hive = GetHiveOfRegistryKey(node);

         // find Path
         string path = GetPathOfRegistryKey(node);

         // recursively search Keys
         List<RegistryKey> matchingKeys = GetMatchingKeys(hive, path);
         // When no key matches, an empty list is returned before the 'value' child is validated,
         // so a malformed value description does not throw in that case.
         if (matchingKeys.Count == 0)
         {
            return new List<string>();
         }

         // get ValueName
         var value = node.SelectSingleNode("child::value");
         if (value == null)
         {
            throw new Exception("'registykey' node of type 'value' has no child 'value'.");
         }

         var name = value.SelectSingleNode("child::name");
         if (name == null)
         {
            throw new Exception("node 'value' has no child 'name'.");
         }
         string valueName = name.InnerText;
         if (string.IsNullOrEmpty(valueName))
         {
            throw new Exception("content of node 'name' is null or empty.");
         }

         // get Data {contains|equals}
         var type = value.SelectSingleNode("child::type");
         if (type == null)
         {
            throw new Exception("node 'value' has no child 'type'.");
         }

         string valueKind = type.InnerText;
         if (string.IsNullOrEmpty(valueKind))
         {
            throw new Exception("content of node 'type' is null or empty.");
         }
         // The kind is only checked against REG_SZ and DWORD; the comparison itself works on the
         // data's ToString text, so a DWORD of 1 is compared as '1'.
         switch (valueKind)
         {
            case "REG_SZ":
            case "DWORD":
               break;
            default:
               throw new Exception("Unknown registry value kind '" + type.InnerText + "'.");
         }

         // If both 'contains' and 'equals' are present, 'contains' is used and 'equals' is
         // ignored.
         XmlNode containsNode = value.SelectSingleNode("child::contains");
         if (containsNode != null)
         {
            return CheckContainsNodes(containsNode, matchingKeys, valueName, endIfOneDataSetWasFound);
         }

         XmlNode equalsNode = value.SelectSingleNode("child::equals");
         if (equalsNode != null)
         {
            return CheckEqualsNodes(equalsNode, matchingKeys, valueName, endIfOneDataSetWasFound);
         }

         throw new Exception("'value' node has no child 'contains' nor 'equals'.");
      }

      /// <summary>
      /// Requires the 'casesensitive' attribute to be 'yes' or 'no'; any other value throws before
      /// any key is read.
      /// </summary>
      private static List<string> CheckEqualsNodes(XmlNode equalsNode, IEnumerable<RegistryKey> matchingKeys,
         string valueName, bool endIfOneDataSetWasFound)
      {
         var results = new List<string>();
         string equalsContent = equalsNode.InnerText;
         string sensitiveValue = StateController.IsolateAttributeValue(equalsNode, "casesensitive");
         bool ignorecaseBool;
         switch (sensitiveValue)
         {
            case "yes":
               ignorecaseBool = false;
               break;
            case "no":
               ignorecaseBool = true;
               break;
            default:
               throw new Exception("node 'equals' has invalid attribute 'casesensitive' : '" + sensitiveValue + "'.");
         }

         foreach (var matchingKey in matchingKeys)
         {
            try
            {
               // A key without the named value is skipped, and an exception while reading one key
               // is logged so the remaining keys are still checked.
               object value = matchingKey.GetValue(valueName);
               if (value == null)
               {
                  continue;
               }
               string searchString = value.ToString();

               // Case-insensitive mode lowercases both sides, so 'Yes' equals 'yes'; otherwise the
               // text must match exactly.
               bool equalsValue = ignorecaseBool
                                     ? searchString.ToLower().Equals(equalsContent.ToLower())
                                     : searchString.Equals(equalsContent);
               if (equalsValue)
               {
                  results.Add(searchString);
                  if (endIfOneDataSetWasFound)
                  {
                     return results;
                  }
               }
            }
            catch (Exception exception)
            {
               Logger.LogException(exception);
            }
         }
         return results;
      }

      private static List<string> CheckContainsNodes(XmlNode containsNode, IEnumerable<RegistryKey> matchingKeys,
         string valueName, bool endIfOneDataSetWasFound)
      {
         var results = new List<string>();

         string contains = containsNode.InnerText;
         // Builds a wildcard pattern: the text is regex-escaped, the escaped '\*' is turned back
         // into '.*', and the result is wrapped in '.*' so it matches anywhere. Example: 'ab*cd'
         // becomes '.*ab.*cd.*', which matches 'xxab12cdyy'.
         string regexcon = ".*" + Regex.Escape(contains).Replace("\\*", ".*") + ".*";
         string sensitiveValue = StateController.IsolateAttributeValue(containsNode, "casesensitive");
         bool ignorecaseBool;
         switch (sensitiveValue)
         {
            case "yes":
               ignorecaseBool = false;
               break;
            case "no":
               ignorecaseBool = true;
               break;
            default:
               throw new Exception("node 'contains' has invalid attribute 'casesensitive' : '" + sensitiveValue + "'.");
         }

         foreach (var matchingKey in matchingKeys)
         {
            try
            {
               object value = matchingKey.GetValue(valueName);
               if (value == null)
               {
                  continue;
               }
               string searchString = value.ToString();

               bool isMatch = ignorecaseBool
                                 ? Regex.IsMatch(searchString, regexcon, RegexOptions.IgnoreCase)
                                 : Regex.IsMatch(searchString, regexcon);
               if (isMatch)
               {
                  results.Add(searchString);
                  if (endIfOneDataSetWasFound)
                  {
                     return results;
                  }
               }
            }
            catch (Exception exception)
            {
               Logger.LogException(exception);
            }
         }
         return results;
      }

      /// <summary>
      /// Only the hive and path are evaluated; the 'value' child is not consulted.
      /// </summary>
      private static bool CheckKeyExistance(XmlNode node)
      {
         // find the hive
         RegistryKey hive = GetHiveOfRegistryKey(node);

         // find Path
         string path = GetPathOfRegistryKey(node);

         // recursively search Keys
         List<RegistryKey> matchingKeys = GetMatchingKeys(hive, path);
         return matchingKeys.Count > 0;
      }

      /// <summary>
      /// Accepts exactly 'HKCU' or 'HKLM', case-sensitive; any other text throws.
      /// </summary>
      private static RegistryKey GetHiveOfRegistryKey(XmlNode registykey)
      {
         var hiveNode = registykey.SelectSingleNode("child::hive");
         if (hiveNode == null)
         {
            throw new Exception("registykey node has no child node 'hive'.");
         }

         RegistryKey hive;
         switch (hiveNode.InnerText)
         {
            case "HKCU":
               hive = Registry.CurrentUser;
               break;
            case "HKLM":
               hive = Registry.LocalMachine;
               break;
            default:
               throw new Exception("Invalid hive definition in hive node : '" + hiveNode.InnerText + "'.");
         }
         return hive;
      }

      private static string GetPathOfRegistryKey(XmlNode registrykeynode)
      {
         var pathNode = registrykeynode.SelectSingleNode("child::path");
         if (pathNode == null)
         {
            throw new Exception("registykey node has no child node 'path'.");
         }
         if (string.IsNullOrEmpty(pathNode.InnerText))
         {
            throw new Exception("registykey path child node has invalid content.");
         }
         // A trailing backslash is ensured so that, once the last segment is consumed in
         // RecursivelyGetRegistryKey, the remaining path is empty and the recursion ends. Example:
         // 'Software\Foo' becomes 'Software\Foo\'.
         string path = pathNode.InnerText.EndsWith("\\") ? pathNode.InnerText : pathNode.InnerText + "\\";
         return path;
      }

      /// <summary>
      /// Read-only variant, used for existence checks, value lookups and deletion.
      /// </summary>
      private static List<RegistryKey> GetMatchingKeys(RegistryKey hive, string path)
      {
         return GetMatchingKeys(hive, path, false);
      }

      private static List<RegistryKey> GetMatchingKeys(RegistryKey hive, string path, bool openWrite)
      {
         List<RegistryKey> keys = new List<RegistryKey>();
         // A path without '*' is opened in one call; a missing key yields an empty list rather
         // than null.
         if (!path.Contains("*"))
         {
            var key = hive.OpenSubKey(path, openWrite);
            if (key != null)
            {
               keys.Add(key);
            }
            return keys;
         }

         keys = RecursivelyGetRegistryKey(hive, path, openWrite);
         return keys;
      }

      /// <summary>
      /// Walks the path one backslash-separated segment at a time from baseKey and returns every
      /// key reached when the path is used up. Example with 'Software\Foo*\Bar\' under HKCU:
      /// 'Software' is opened directly and 'Foo*' is compared with each subkey name, such as 'FooA'
      /// and 'Foo2'. Each hit is descended into 'Bar', and the final empty segment returns that
      /// key, so the result is every existing HKCU\Software\Foo…\Bar.
      /// </summary>
      private static List<RegistryKey> RecursivelyGetRegistryKey(RegistryKey baseKey, string subPath, bool openWrite)
      {
         // The remaining path passed down by the previous level starts with a backslash, which is
         // dropped here so that the first token is the next segment.
         if (subPath.StartsWith("\\"))
         {
            subPath = subPath.Remove(0, 1);
         }

         var returnKeys = new List<RegistryKey>();
         string[] tokens = subPath.Split(new[] { '\\' }, 1000);

         bool endrecursive = false;

         if (tokens.Length == 0)
         {
            endrecursive = true;
         }
         else if (tokens[0].Equals("\\"))
         {
            endrecursive = true;
         }
         else if (tokens[0].Equals(""))
         {
            endrecursive = true;
         }
         // An empty first segment means the path is exhausted, so the current key itself is the
         // result.
         if (endrecursive)
         {
            returnKeys.Add(baseKey);
            return returnKeys;
         }
         string remainingPath = subPath.Remove(0, tokens[0].Length); // remove the evaluated token.
         var matchingTokenRegex = tokens[0].Replace("*", ".*");
         matchingTokenRegex = matchingTokenRegex.Replace("\\", "");

         // Without '*' the segment is opened as a literal subkey name; if that subkey does not
         // exist, this branch contributes no keys.
         if (!tokens[0].Contains("*"))
         {
            var newBase = baseKey.OpenSubKey(matchingTokenRegex, openWrite);
            if (newBase == null)
            {
               return returnKeys;
            }
            List<RegistryKey> newReturnKeys = RecursivelyGetRegistryKey(newBase, remainingPath, openWrite);
            returnKeys.AddRange(newReturnKeys);
            return returnKeys;
         }

         foreach (string subkeyName in baseKey.GetSubKeyNames())
         {
            // Both the name and the segment are lowercased and the pattern is anchored with ^ and
            // $, so 'foo*' matches 'FooA' but not 'XFooA'.
            bool keyMatches = Regex.IsMatch(subkeyName.ToLower(), "^" + Regex.Escape(tokens[0].ToLower()).Replace("\\*", ".*") + "$");
            if (keyMatches)
            {
               RegistryKey newBase;
               try
               {
                  // A subkey that cannot be opened is logged and skipped without aborting the walk
                  // over its siblings.
                  newBase = baseKey.OpenSubKey(subkeyName, openWrite);
               }
               catch (Exception exception)
               {
                  Logger.LogException(exception);
                  continue;
               }
               var newReturnKeys = RecursivelyGetRegistryKey(newBase, remainingPath, openWrite);
               returnKeys.AddRange(newReturnKeys);
            }
         }

         return returnKeys;
      }

      /// <summary>
      /// Deletes each key matched by the node's hive and path, wildcards included, together with
      /// all of its subkeys.
      /// </summary>
      internal static void DeleteRegistryKey(XmlNode registyKeyNode)
      {
         RegistryKey hive = GetHiveOfRegistryKey(registyKeyNode);
         string path = GetPathOfRegistryKey(registyKeyNode);
         var keysToDelete = GetMatchingKeys(hive, path);
         DeleteRegistryKeys(keysToDelete, hive);
      }

      private static void DeleteRegistryKeys(IEnumerable<RegistryKey> keys, RegistryKey hive)
      {
         foreach (var key in keys)
         {
            // Each key is removed through its parent opened for writing, because DeleteSubKeyTree
            // deletes a named child of the key it is called on.
            RegistryKey parent = GetParent(key, hive, true);
            string subkeyname = GetKeyName(key);
            parent.DeleteSubKeyTree(subkeyname);
         }
      }

      /// <summary>
      /// Derives the parent path from the key's full Name by dropping the hive prefix and the last
      /// segment, then opens it under hive, passing the bool as OpenSubKey's writable flag.
      /// Example: 'HKEY_CURRENT_USER\Software\Foo\Bar' gives 'Software\Foo\'.
      /// </summary>
      private static RegistryKey GetParent(RegistryKey value, RegistryKey hive, bool readable)
      {
         int startindex = value.Name.IndexOf("\\");
         int lastIndex = value.Name.LastIndexOf("\\");
         string parentpath = value.Name.Substring(startindex + 1, lastIndex - startindex);
         return hive.OpenSubKey(parentpath, readable);
      }

      private static string GetKeyName(RegistryKey value)
      {
         // Returns the text after the last backslash, e.g. 'Bar' for
         // 'HKEY_CURRENT_USER\Software\Foo\Bar'.
         int lastIndex = value.Name.LastIndexOf("\\");
         string subkeyname = value.Name.Substring(lastIndex + 1, value.Name.Length - lastIndex - 1);
         return subkeyname;
      }

      /// <summary>
      /// Opens every matching key for writing and applies each 'value' child to each key; with no
      /// matching key nothing is written, but a node without 'value' children still throws.
      /// </summary>
      public static void SetValueData(XmlNode registyKeyNode)
      {
         RegistryKey hive = GetHiveOfRegistryKey(registyKeyNode);
         string path = GetPathOfRegistryKey(registyKeyNode);
         var matchedKeys = GetMatchingKeys(hive, path, true);
         if (matchedKeys == null)
         {
            return;
         }

         var valueNodes = registyKeyNode.SelectNodes("child::value");
         if (valueNodes == null || valueNodes.Count == 0)
         {
            throw new Exception("'registrykey' node has no child node 'value'");
         }

         foreach (var matchedKey in matchedKeys)
         {
            foreach (XmlNode valueNode in valueNodes)
            {
               SetValue(matchedKey, valueNode);
            }
         }
      }

      /// <summary>
      /// Requires 'name', 'type' and 'setto' children and accepts only the DWORD type; the existing
      /// value's kind is checked before writing, so a value of another kind is never overwritten.
      /// </summary>
      private static void SetValue(RegistryKey key, XmlNode valueNode)
      {
         var nameNode = valueNode.SelectSingleNode("child::name");
         if (nameNode == null)
         {
            throw new Exception("No 'name' node found.");
         }

         var typeNode = valueNode.SelectSingleNode("child::type");
         if (typeNode == null)
         {
            throw new Exception("No 'typeNode' node found.");
         }

         var settoNode = valueNode.SelectSingleNode("child::setto");
         if (settoNode == null)
         {
            throw new Exception("No 'settoNode' node found.");
         }
         string name = nameNode.InnerText;
         string type = typeNode.InnerText;
         string setto = settoNode.InnerText;

         RegistryValueKind theValueKind;
         switch (type)
         {
            case "DWORD":
               theValueKind = RegistryValueKind.DWord;
               break;
            default:
               throw new Exception("Not allowed value type :'" + type + "'.");
         }

         CheckTypeMatches(key, name, theValueKind);
         // The setto text is passed with RegistryValueKind.DWord, so the registry API must be able
         // to convert it to a 32-bit integer, such as '0' or '1'.
         key.SetValue(name, setto, theValueKind);
      }

      /// <summary>
      /// A missing value passes, so SetValue may create it; an existing value of a different kind,
      /// e.g. REG_SZ when DWORD is wanted, throws.
      /// </summary>
      private static void CheckTypeMatches(RegistryKey key, string name, RegistryValueKind kind)
      {
         if (key.GetValue(name) == null)
         {
            return;
         }
         if (kind != key.GetValueKind(name))
         {
            throw new Exception("Registry value " + key + "\\" + name + " is of type " + key.GetValueKind(name) + " and not of desired type " + kind + ".");
         }
      }
   }
}
