/*
 * Deletes a file on a highest-priority background thread. Meanwhile the caller polls for about 100
 * ms (10 checks, 10 ms apart) and then returns whether or not the file is gone, without reporting
 * a failure.
 */
using System;
using System.IO;
using System.Threading;
using Commons.Helper;

namespace Commons.DataManager.Delete
{
   internal class FileDeleter
   {
      private readonly string filename;

      public FileDeleter(string filename)
      {
         this.filename = filename;
      }

      public void DelteFile()
      {
         var thread = new Thread(Delete) { Priority = ThreadPriority.Highest, IsBackground = true };
         thread.Start();

         for (int i = 0; i < 10; i++)
         {
            Thread.Sleep(10);
            if (!File.Exists(filename))
            {
               return;
            }
         }
      }

      private void Delete()
      {
         // Makes up to five attempts; each clears write protection first, and a failed attempt is
         // logged and followed by a 15 ms pause.
         for (int i = 0; i < 5; i++)
         {
            try
            {
               StaticDataManager.RemoveFileWriteProtection(filename);
               File.Delete(filename);
               if (!File.Exists(filename))
               {
                  break;
               }
            }
            catch (Exception exception)
            {
               Logger.LogError("Cannot delete file " + filename + " : " + exception + " : " + exception.StackTrace);
               Thread.Sleep(15);
            }
         }
      }
   }
}
