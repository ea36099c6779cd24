/*
 * Deletes a directory on a highest-priority background thread that retries. Meanwhile the caller
 * waits about five seconds (50 checks, 100 ms apart) and logs a timeout if the directory still
 * exists.
 */
using System;
using System.IO;
using System.Threading;
using Commons.Helper;

namespace Commons.DataManager.Delete
{
   internal class DirectoryDeleter
   {
      private readonly string dirname;

      public DirectoryDeleter(string dirname)
      {
         this.dirname = dirname;
      }

      public void DelteDir()
      {
         var thread = new Thread(Delete) { Priority = ThreadPriority.Highest, IsBackground = true };
         thread.Start();
         bool timedOut = true;
         for (int i = 0; i < 50; i++)
         {
            if (!Directory.Exists(dirname))
            {
               timedOut = false;
               break;
            }
            Thread.Sleep(100);
         }
         if(timedOut)
         {
            Logger.LogError("Timeout deleting directory: "+dirname);
         }
      }

      private void Delete()
      {
         // Makes up to 20 attempts 500 ms apart, about ten seconds in all, so this thread may
         // still be retrying after DelteDir has returned; Directory.Delete without the recursive
         // flag only removes an empty directory.
         for (int i = 0; i < 20; i++)
         {
            if (!Directory.Exists(dirname))
            {
               return;
            }
            try
            {
               Directory.Delete(dirname);
            }
            catch (Exception)
            {
               Logger.LogError("Cannot delete directory (try " + i + ") :" + dirname);
               Thread.Sleep(500);
            }
         }
      }
   }
}
