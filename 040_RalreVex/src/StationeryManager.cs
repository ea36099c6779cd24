/*
 * Keeps the stationery definitions in memory and mirrors them in the current user's registry under
 * SOFTWARE\Obrotia\CPS\Stationery, with one numbered subkey per entry and a Number value holding
 * the count. Two parallel ArrayLists hold the data: List holds each entry's name and
 * stationeryForms holds the matching StationeryModel at the same position. The constructor loads
 * everything from the registry. If the key tree is missing, it builds the tree and seeds three
 * sample entries instead. Adding and removing change both lists and rewrite the affected numbered
 * subkeys through the shared reg helper, which writes relative to whatever key it currently has
 * open.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using RalreVex.Helper;


namespace RalreVex
{
	// ::: Manages the Stationerys there are loaded and can be loaded. ::: /// 
	public class StationeryManager
	{
		/// <summary>
		/// Mirrors the registry Number value. It is both the entry count and the index that the
		/// next new entry receives.
		/// </summary>
		private int _number = 0;
		/// <summary>
		/// Holds the names only, parallel to stationeryForms. Position i in either list is saved
		/// under subkey "i".
		/// </summary>
		private ArrayList _list = new ArrayList(100);
		public int Number { get { return _number; } set { _number = value; } }
		public ArrayList List { get { return _list; } set { _list = value; } }

		/// <summary>
		/// The helper keeps a current-key position between calls, so the order of its Open, Create
		/// and RevertToPrevious calls decides where values land.
		/// </summary>
		QuickRegistry reg = new QuickRegistry();

		public ArrayList stationeryForms = new ArrayList(100);

		public StationeryManager()
		{
			LoadInfoFromReg();
		}

		/// <summary>
		/// Replaces the entry when the name is already listed and appends it otherwise. For
		/// example, with three entries at 0–2, adding "Draft" puts it at index 3, raises Number to
		/// 4 and writes subkey "3".
		/// </summary>
		public void AddStationery(string name, StationeryModel sForm)
		{
			int index = 0;

			bool reg = List.Contains(name);
			if (reg)
			{
				index = List.IndexOf(name);
				stationeryForms[index] = sForm;
				// When the model carries a different name, List takes the new name, so a later
				// lookup by the old name no longer finds this entry.
				if (sForm.StationeryName != name)
				{
					List[index] = sForm.StationeryName;
				}
			}
			else
			{
				index = Number;

				List.Add(name);
				stationeryForms.Add(sForm);
				Number++;
				// The count is stored at once, so a reload reads the same number of subkeys.
				this.reg.SetValue("Number", Number);
			}
			RegStationery(index);
		}

		/// <summary>
		/// Remove the Stationery with a certain index.
		/// </summary>
		public void RemoveStationery(int index)
		{
			// Accepts only indexes from 0 to List.Count - 1; any other value leaves everything
			// unchanged.
			if (List.Count >= index + 1 && index >= 0)
			{
				stationeryForms.RemoveAt(index);
				List.RemoveAt(index);
				Number--;
				reg.SetValue("Number", Number);
				// Entries after the removed one shift down by one, so the old last subkey is
				// deleted and the rest are rewritten. For example, with subkeys 0, 1 and 2,
				// removing 1 deletes "2" and rewrites "1" from the former entry 2.
				reg.DeleteKey(false, Number.ToString(), false);
				for (int i = index; i < Number; i++)
				{
					RegStationery(i);
				}
			}
		}

		/// <summary>
		/// Removes all Stationerys.
		/// </summary>
		public void RemoveAll()
		{
			List.Clear();
			stationeryForms.Clear();
			// The names are taken in the order the registry returns them, and the first Number of
			// them are deleted without sorting.
			string[] subKeys = reg.GetSubKeyNames();
			for (int i = 0; i < Number; i++)
			{
				reg.DeleteKey(false, subKeys[i], false);
			}
			Number = 0;
			reg.SetValue("Number", 0);
		}

		/// <summary>
		/// Creates the registry Obrotia\CPS\Stationery when it dont exitst.
		/// </summary>
		private bool CreateRegRoot()
		{
			// Each level is created only if the step before it succeeded. The loaded count is set
			// to 0 before the samples are added, so they take subkeys 0, 1 and 2.
			bool success = true;
			success = reg.OpenKey("HKEY_CURRENT_USER", "SOFTWARE", true);
			if (success == true)
			{
				success = reg.CreateKey("Obrotia", true, true);
				if (success) success = reg.CreateKey("CPS", true, true);
				if (success) success = reg.CreateKey("Stationery", true, true);
				if (success) success = reg.SetValue("Number", 0);
				if (success)
				{
					success = AddSamples();
					return true;
				}
			}
			System.Windows.Forms.MessageBox.Show(reg.ErrorMessage);
			return false;
		}

		/// <summary>
		/// Add a few Stationery Examples to registry Obrotia\CPS\Stationery\.
		/// </summary>
		private bool AddSamples()
		{
			// One model object is edited between the three calls, and only the name and the texts
			// change. Alignment, fonts, ApplyTo 3, StartOn 1 and StartNumberAt 1 are therefore the
			// same for all samples. Each AddStationery call writes the current values before the
			// next change.
			StationeryModel stationeryForm = new StationeryModel();
			stationeryForm.Footer = "Company";
			stationeryForm.FooterAlign = 1;
			stationeryForm.Header = "Company";
			stationeryForm.HeaderAlign = 1;
			stationeryForm.StationeryName = "Company";
			stationeryForm.Watermark = "Company";
			stationeryForm.WatermarkAlign = 1;
			stationeryForm.WatermarkAngel = 30;
			stationeryForm.FooterFamily = "Arial";
			stationeryForm.FooterSize = 20;
			stationeryForm.FooterStyle = 0;
			stationeryForm.HeaderFamily = "Arial";
			stationeryForm.HeaderSize = 20;
			stationeryForm.HeaderStyle = 0;
			stationeryForm.WatermarkFamily = "Arial";
			stationeryForm.WatermarkSize = 20;
			stationeryForm.WatermarkStyle = 0;
			stationeryForm.ApplyTo = 3;
			stationeryForm.StartOn = 1;
			stationeryForm.StartNumberAt = 1;
			AddStationery("Company", stationeryForm);

			stationeryForm.Footer = "Confer";
			stationeryForm.Header = "Confer";
			stationeryForm.StationeryName = "Confer";
			stationeryForm.Watermark = "Confer";
			AddStationery("Confer", stationeryForm);

			stationeryForm.Footer = "Top Secret";
			stationeryForm.Header = "Top Secret";
			stationeryForm.StationeryName = "Top Secret";
			stationeryForm.Watermark = "Top Secret";
			AddStationery("Top Secret", stationeryForm);
			return true;
		}

		/// <summary>
		/// Creates the registry Obrotia\CPS\Stationery\ when it dont exitst.
		/// </summary>
		private bool CreateRegStationery()
		{
			bool success = true;
			success = reg.OpenKey("HKEY_CURRENT_USER", "SOFTWARE", true);
			if (success == true)
			{
				// Unlike CreateRegRoot, this opens the existing Obrotia and CPS keys and creates
				// only Stationery. It then seeds the count and the samples the same way.
				success = reg.OpenKeyFromCurrentKey("Obrotia", true);
				if (success) success = reg.OpenKeyFromCurrentKey("CPS", true);
				if (success) success = reg.CreateKey("Stationery", true, true);
				if (success) success = reg.SetValue("Number", 0);
				if (success)
				{
					success = AddSamples();
					return true;
				}
			}
			System.Windows.Forms.MessageBox.Show(reg.ErrorMessage);
			return false;
		}

		/// <summary>
		/// Loads information about Stationerys from the registry Obrotia\CPS\Stationery\.
		/// </summary>
		private bool LoadInfoFromReg()
		{
			bool success = true;
			// Walks down from SOFTWARE one level at a time, so the Stationery key is the open key
			// when the loop reads its subkeys.
			success = reg.OpenKey("HKEY_CURRENT_USER", "SOFTWARE", true);
			if (success == true)
			{
				// A missing Obrotia key builds the whole tree with samples. A missing Stationery
				// key creates just that key. A missing CPS key falls through to the error message.
				success = reg.OpenKeyFromCurrentKey("Obrotia", true); if (success == false) { CreateRegRoot(); return true; }
				success = reg.OpenKeyFromCurrentKey("CPS", true);
				if (success)
				{
					success = reg.OpenKeyFromCurrentKey("Stationery", true);if (success == false) { CreateRegStationery(); return true; }
					// The cast needs Number to be stored as an integer value.
					_number = (int)reg.GetValue("Number");
					string[] subKeys = reg.GetSubKeyNames();
					StationeryModel s = new StationeryModel();
					// Sorts by length first and then ordinally, which gives numeric order for
					// plain digit names. For example, {"10","2","1"} becomes {"1","2","10"}.
					Array.Sort(subKeys, delegate(string a, string b) { return a.Length != b.Length ? a.Length.CompareTo(b.Length) : string.CompareOrdinal(a, b); });
					for (int i = 0; i < _number; i++)
					{
						// Position i in the lists is the i-th subkey name in numeric order,
						// which need not equal the key's own name.
						reg.OpenKeyFromCurrentKey(subKeys[i], true);
						s.Footer = (string)reg.GetValue("Footer");
						s.FooterAlign = (int)reg.GetValue("FooterAlign");
						s.Header = (string)reg.GetValue("Header");
						s.HeaderAlign = (int)reg.GetValue("HeaderAlign");
						s.StationeryName = (string)reg.GetValue("StationeryName");
						s.Watermark = (string)reg.GetValue("Watermark");
						s.WatermarkAlign = (int)reg.GetValue("WatermarkAlign");
						s.WatermarkAngel = (int)reg.GetValue("WatermarkAngel");
						s.HeaderFamily = (string)reg.GetValue("HeaderFontFamily");
						s.HeaderStyle = (int)reg.GetValue("HeaderFontStyle");
						s.HeaderSize = (int)reg.GetValue("HeaderFontSize");
						s.WatermarkFamily = (string)reg.GetValue("WatermarkFontFamily");
						s.WatermarkStyle = (int)reg.GetValue("WatermarkFontStyle");
						s.WatermarkSize = (int)reg.GetValue("WatermarkFontSize");
						s.FooterFamily = (string)reg.GetValue("FooterFontFamily");
						s.FooterStyle = (int)reg.GetValue("FooterFontStyle");
						s.FooterSize = (int)reg.GetValue("FooterFontSize");
						s.ApplyTo = (int)reg.GetValue("ApplyTo");
						s.StartOn = (int)reg.GetValue("StartOn");
						s.StartNumberAt = (int)reg.GetValue("StartNumberAt");
						// Appends, so this relies on both lists being empty when loading starts,
						// which holds because only the constructor calls it.
						stationeryForms.Add(s);
						_list.Add(s.StationeryName);
						// Steps back up to the Stationery key so the next OpenKeyFromCurrentKey
						// finds the sibling subkey.
						reg.RevertToPrevious();
					}
					return true;
				}
			}
			System.Windows.Forms.MessageBox.Show(reg.ErrorMessage);
			return false;
		}

		/// <summary>
		/// Registers a Stationery with index.
		/// </summary>
		private bool RegStationery(int index)
		{        
			bool success = true;
			// Creates or opens the subkey named by the index, and the values below are written
			// into it.
			success = reg.CreateKey(index.ToString(), true, true);                                             
			StationeryModel s = (StationeryModel) stationeryForms[index];                                      
			success = reg.SetValue("StationeryName", s.StationeryName);         
			success = reg.SetValue("Header", s.Header);                         
			success = reg.SetValue("HeaderAlign", s.HeaderAlign);               
			success = reg.SetValue("Watermark", s.Watermark);                   
			success = reg.SetValue("WatermarkAlign", s.WatermarkAlign);         
			success = reg.SetValue("WatermarkAngel", s.WatermarkAngel);         
			success = reg.SetValue("Footer", s.Footer);                         
			success = reg.SetValue("FooterAlign", s.FooterAlign);               
			success = reg.SetValue("HeaderFontFamily", s.HeaderFamily);         
			success = reg.SetValue("HeaderFontStyle", s.HeaderStyle);           
			success = reg.SetValue("HeaderFontSize", s.HeaderSize);             
			success = reg.SetValue("WatermarkFontFamily", s.WatermarkFamily);   
			success = reg.SetValue("WatermarkFontStyle", s.WatermarkStyle);     
			success = reg.SetValue("WatermarkFontSize", s.WatermarkSize);       
			success = reg.SetValue("FooterFontFamily", s.FooterFamily);         
			success = reg.SetValue("FooterFontStyle", s.FooterStyle);           
			success = reg.SetValue("FooterFontSize", s.FooterSize);             
			success = reg.SetValue("ApplyTo", s.ApplyTo);                       
			success = reg.SetValue("StartOn", s.StartOn);                       
			success = reg.SetValue("StartNumberAt", s.StartNumberAt);                     
			// Returns to the parent key so later calls create their subkeys beside this one and
			// not beneath it.
			reg.RevertToPrevious();
			if (!success) System.Windows.Forms.MessageBox.Show(reg.ErrorMessage);
			return success;
		}
	}
}
