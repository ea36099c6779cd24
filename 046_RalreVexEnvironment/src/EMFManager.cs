/*
 * Tracks metafiles opened by path in a static list so they can be disposed later. FromFile records
 * an entry before loading, and CloseHandle disposes and drops the first entry whose path matches.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections;
using CleverKit = RalreVex.Environment.CleverLib;

namespace RalreVex.Environment
{
	/// <summary>
	/// EMF缓存管理.
	/// </summary>
	public class EMFManager
	{
		/// <summary>
		/// EMF文件列表.
		/// </summary>
		static ArrayList m_arrEMFFile = new ArrayList();

		/// <summary>
		/// 载入EMF文件.
		/// </summary>
		/// <param name="strFileName">文件路径.</param>
		/// <returns>图像句柄.</returns>
		public static Metafile FromFile(string strFileName)
		{
			EMFObject emf = new EMFObject();
			emf.FileName = strFileName;
			// The entry is added before loading, so a failed load still leaves an entry with a
			// null image, and repeated loads of one path add separate entries.
			m_arrEMFFile.Add(emf);

			try
			{
				emf.Image = new Metafile(strFileName);
			}
			catch
			{
			}

			// Returns null when the Metafile constructor threw.
			return emf.Image;
		}

		/// <summary>
		/// 关闭EMF文件.
		/// </summary>
		/// <param name="strFileName">文件路径.</param>
		public static void CloseHandle(string strFileName)
		{
			for ( int i = 0; i < m_arrEMFFile.Count; i ++ )
			{
				EMFObject emf = (EMFObject)m_arrEMFFile[i];
				if ( emf.FileName == strFileName )
				{
					if ( emf.Image != null )
						emf.Image.Dispose();
					// Breaking right after RemoveAt keeps the index valid and closes only one
					// entry per call.
					m_arrEMFFile.RemoveAt(i);
					break;
				}
			}
		}
	}

	/// <summary>
	/// EMF图像句柄.
	/// </summary>
	class EMFObject
	{
		public string FileName;
		public Metafile Image;
	}

}
