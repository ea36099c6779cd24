/*
 * Keeps the list of letterhead forms, the current selection, and its copy in formlist.xml in the
 * form folder. The constructor loads the list. It then drops entries whose metafile is missing and
 * deletes .emf files no entry refers to. AddForm, RenameForm and RemoveForm each save the list at
 * once. Form images are read from disk on request through EMFManager.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Drawing.Imaging;
using DevExpress.XtraPrinting;
using System.Windows.Forms;

using RalreVex.Environment.Configuration;
using RalreVex.Environment;
using RalreVex.Environment.Helper;

namespace RalreVex.Letterhead
{
    public class FormManager
    {
        public int FormCount
        {
            get { return FormList.Count; }
        }

        private List<FormModel> formList = new List<FormModel>();
        public List<FormModel> FormList
        {
            get { return formList; }
            set { formList = value; }
        }
		
		private FormModel currentFormModel;
        public FormModel CurrentFormModel
		{
			get{ return currentFormModel; } 
			set{ currentFormModel = value; }
		}
		
		public FormManager()
        {
			LoadFormList();
        }

		public Metafile GetCurrentFormImage()
		{
			if (currentFormModel == null) return null;
			
			return GetFormImage(currentFormModel);
		}
		
		public Metafile GetFormImage(FormModel formModel)
		{
			return RalreVex.Environment.EMFManager.FromFile(formModel.FullFileName);
		}
		
		public void SetCurrentForm(int index)
		{
			currentFormModel =null;
			// An out-of-range index, including -1, leaves no current form.
			if (index >= 0 && index < formList.Count) currentFormModel = formList[index];
		}
		
		public FormModel GetForm(string formName)
		{
			foreach (FormModel formModel in formList) {
				// Matches on ToString, not FormName, and returns the first match. A null name
				// never matches.
				if ( formName != null && formModel.ToString().Equals(formName)) return formModel;
			}
			return null;
		}
		
		public void AddForm(FormModel formModel, RalreVex.Environment.JobInfo jobInfo)
		{
			// A fresh numbered file name is assigned before the copy, so an added form never
			// shares a file with an existing one.
			formModel.FullFileName = FormHelper.GetNewFormFilename();
			FormHelper.CopyJobFileToFormFolder(formModel, jobInfo);

            // Contains uses FormModel equality, so re-adding the same model gets a new file
            // without producing a duplicate entry.
            if (!formList.Contains(formModel)) formList.Add(formModel);

            SaveFormList();
		}

        public void RenameForm(FormModel formModel, string newName)
        {
            formModel.FormName = newName;
            SaveFormList();
        }
		
		public void RemoveForm(FormModel formModel)
		{
			// The form's metafile stays on disk. The next LoadFormList removes it as an
			// unreferenced file.
			formList.Remove(formModel);
            SaveFormList();
		}
				
		private void LoadFormList()
        {
            try
            {
                object o = SerializationHelper.Deserialize(typeof(List<FormModel>), Constants.FormFolder + "formlist.xml");
                if (o != null)
                {
                    formList = (List<FormModel>)o;
                }
                else if (File.Exists(Constants.FormFolder + "formlist.xml"))
                    return;
            }
            catch (Exception e)
            {
                Logger.LogError("RalreVex.Letterhead.FormManager.SaveFormList", "Could not serialize Formlist." + e.Message, e.StackTrace);
                return;
            }
            // Drop entries with missing files first, then delete files no entry refers to. If the
            // list could not be read, nothing is pruned and no file is deleted.
            CheckForExistingFormFiles();

            DeleteFilesThatAreNotInList();
        }

        private void DeleteFilesThatAreNotInList()
        {
            List<string> filesToDelete = new List<string>();

            // Only .emf files directly in the form folder are considered, and formlist.xml itself
            // is never touched.
            string[] formFiles = Directory.GetFiles(Constants.FormFolder, "*.emf", SearchOption.TopDirectoryOnly);
            bool deleteFile;
            foreach (string formFile in formFiles)
            {
                deleteFile = true;

                foreach (FormModel formModel in formList)
                {
                    // Paths are compared in upper case, so entries differing from the file only in
                    // letter case still keep it.
                    if (formModel.FullFileName.ToUpper().Equals(formFile.ToUpper()))
                        deleteFile = false;
                }

                if(deleteFile)
                    filesToDelete.Add(formFile);
            }

            foreach (string file in filesToDelete)
            {
                File.Delete(file);            
            }
        }
		
		private void CheckForExistingFormFiles()
		{
			for ( int i=0; i < formList.Count; i++)
			{
				if (!File.Exists(formList[i].FullFileName))
				{
					formList.RemoveAt(i);
					// RemoveAt shifts the following entries down, and stepping back re-checks the
					// one that moved into slot i. Without it, two missing files in a row would
					// leave the second in place.
					i--;
				}
			}
		}

        public void SaveFormList()
        {
            try
            {
                SerializationHelper.Serialize(formList, Constants.FormFolder + "formlist.xml");
            }
            catch (Exception e)
            {
                Logger.LogError("RalreVex.Letterhead.FormManager.SaveFormList", "Could not serialize Formlist." + e.Message, e.StackTrace);
            }
        }

        internal bool FormExists(string formName)
        {
            bool result = false;
            foreach (FormModel f in this.formList)
            {
                // Exact, case-sensitive match on FormName. By contrast, GetForm compares ToString.
                if (f.FormName == formName)
                    result = true;
            }

            return result;
        }
	}
}
