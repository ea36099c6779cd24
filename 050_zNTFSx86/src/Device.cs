namespace zNTFS.x86
{
  public unsafe partial class Device : System.IDisposable
  {
    /// <summary>
    /// Frees the native device once; the pointer is cleared afterwards, so later calls find null
    /// and do nothing.
    /// </summary>
    unsafe private void FreeDevice()
    {
      ntfs_device* device = m_device;
      if (device != null)
      {
        // The device is torn down before its memory is deleted, so the pointer must stay valid
        // through both calls.
        NTFS_x86.DestroyDevice(device);
        NTFS_x86.delete(device);
        this.m_device = null;
      }
    }

    /// <summary>
    /// Load the entire hard drive into memory (caching). 
    /// </summary>
    unsafe public void Load()
    {
      NTFS_x86.LoadDevice(m_device);
    }

    /// <summary>
    /// Determines the number of files on the hard drive.
    /// </summary>
    /// <returns>The number of files on the hard drive.</returns>
    unsafe public int FileCount()
    {
      return (int)NTFS_x86.CountFiles(m_device);
    }

		/// <summary>
  	/// Searches for any file or folder that either begins with or ends with the specified strings.
  	/// </summary>
  	/// <param name="startsWith">An array of one or more strings with which to match the starts of file and directory names.</param>
  	/// <param name="endsWith">An array of one or more strings with which to match the ends of file and directory names.</param>
  	/// <returns>A List of MFTFile classes containing metadata for all files in the hard drive matching one or more of the specified strings.</returns>
  	public System.Collections.Generic.List<MFTFile> Search(string[] startsWith, string[] endsWith)
  	{
  		return Search(startsWith, endsWith, null, null);
  	}

    unsafe private void ReleaseDevice()
    {
      ntfs_device* device = m_device;
      if (device != null)
      {
        NTFS_x86.DestroyDevice(device);
        NTFS_x86.delete(device);
        this.m_device = null;
      }
    }

    [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
    protected virtual unsafe void Dispose([System.Runtime.InteropServices.MarshalAs(
      System.Runtime.InteropServices.UnmanagedType.U1)] bool disposing)
    {
      // Both branches run the same teardown; this one frees inline and returns instead of calling
      // ReleaseDevice.
      if (disposing)
      {
        ntfs_device* device = m_device;
        if (device != null)
        {
          NTFS_x86.DestroyDevice(device);
          NTFS_x86.delete(device);
          // Clearing the field makes a repeated Dispose a no-op rather than a second free.
          this.m_device = null;
        }
        return;
      }
      ReleaseDevice();
    }
    public void Dispose()
    {
      Dispose(true);
      // The native device is already freed here, so finalization is skipped.
      System.GC.SuppressFinalize(this);
    }
    private ntfs_device* m_device;
  }
}
