/*
 * Updates program files in the working directory from a web location. CheckUpdate reads a version
 * file and downloads each listed file into an "update" folder. It then calls BackupFiles, then
 * ApplyUpdate, and calls RollbackUpdate only if applying fails. The helpers share two relative
 * folders: "update" holds new files and "update_backup" holds the files they replace. Swap fills
 * "update" from local v1 or v2 folders to simulate an update.
 */
using System;
using System.IO;
using System.Net;
using ObmeZo.Logger;

namespace ObmeZo
{
  internal class ObmeZoUpdater
  {

    private ObmeZoUpdater()
    {

    }

    /// <summary>
    /// Moves each working-directory file that shares a name with an update file into update_backup,
    /// so RollbackUpdate can restore it. Returns false after writing the message of the first
    /// exception.
    /// </summary>
    private static bool BackupFiles(string[] files)
    {
      Console.WriteLine("Backing up files.");
      bool success = true;
      try
      {

        if (Directory.Exists("update_backup"))
        {
          // Remove the backup directory if it left over from a failed update.
          DirectoryInfo di = new DirectoryInfo("update_backup");
          di.Delete(true);
        }

        // Create a new backup folder.
        Directory.CreateDirectory("update_backup");


        foreach (string sourceFile in files)
        {
          string fileName = Path.GetFileName(sourceFile);
          // Files that are new in this update have nothing to back up.
          if (File.Exists(fileName))
          {
            File.Move(fileName, Path.Combine("update_backup", fileName));
          }
        }
      }
      catch (Exception ex)
      {
        success = false;
        Console.Out.WriteLine(ex.Message);
      }

      return success;
    }

    /// <summary>
    /// Copies each downloaded file into the working directory under its own name, then deletes it
    /// from update. A mid-loop failure leaves the earlier files already replaced.
    /// </summary>
    private static bool ApplyUpdate(string[] files)
    {
      TextLogger.Log(LogLevel.Info, "Applying update.");
      bool success = true;

      try
      {
        foreach (string f in files)
        {
          FileInfo fi = new FileInfo(f);
          fi.CopyTo(fi.Name, true);
          fi.Delete();
        }

      }
      catch (Exception ex)
      {
        success = false;
        Console.Out.WriteLine(ex.Message);
      }

      return success;
    }

    private static void RollbackUpdate()
    {
      TextLogger.Log(LogLevel.Info, "Rolling back update.");

      // Returns quietly when there is no backup folder or it is empty.
      if (!Directory.Exists("update_backup")) return;

      string[] files = Directory.GetFiles("update_backup");

      if (files.Length == 0) return;

      foreach (string backupFile in files)
      {
        // Each file is restored separately, so one failure is logged and the rest are still copied
        // back.
        try
        {
          FileInfo fi = new FileInfo(backupFile);
          fi.CopyTo(fi.Name, true);
        }
        catch (Exception ex)
        {
          TextLogger.Log(LogLevel.Error, "{0} could not be restored: {1}", backupFile, ex.Message);
        }
      }

    }

    /// <summary>
    /// Returns true only when files in update were found, backed up and applied; a network, parse
    /// or file error gives false.
    /// </summary>
    public static bool CheckUpdate(string updateURL, int majorVersion, int minorVersion)
    {
      WebClient webclient = new WebClient();
      Stream stream = null;
      try
      {
        TextLogger.Log(LogLevel.Info, "Checking for update.");

        string[] files = new string[100];

        stream = webclient.OpenRead(updateURL + @"/current_version.txt");
        StreamReader sr = new StreamReader(stream);

        string line1 = sr.ReadLine();

        // The first line is "major.minor". For example, "2.5" with majorVersion 2 and minorVersion
        // 3 downloads, since 5 > 3.
        string[] parms = line1.Split('.');
        if (Convert.ToInt32(parms[0]) > majorVersion ||
            (Convert.ToInt32(parms[0]) == majorVersion && Convert.ToInt32(parms[1]) > minorVersion))
        {
          bool eof = false;
          // Holds the index of the last stored entry, so -1 means none. Empty lines and lines
          // starting with # are skipped.
          int files_to_update_count = -1;
          while (!eof)
          {
            string line = sr.ReadLine();
            if (line == null)
            {
              eof = true;
              continue;
            }
            if (line.Length <= 0) continue;

            if (line.Substring(0, 1) == "#") continue;

            files_to_update_count++;
            files[files_to_update_count] = line;
          }

          if (files_to_update_count >= 0)
          {

            if (Directory.Exists("update"))
            {
              Directory.Delete("update", true);
            }
            Directory.CreateDirectory("update");

            // Starts at -1 like files_to_update_count, so both end at the last index. With 3
            // entries all downloaded, both reach 2 and the check passes.
            int successful_download = -1;
            for (int i = 0; i <= files_to_update_count; i++)
            {
              try
              {
                // Each entry is a full URL; the text after its last '/' names the local file.
                string[] path = files[i].Split('/');
                string fileName = path[path.Length - 1];
                using (WebClient cln = new WebClient())
                  cln.DownloadFile(files[i], @"update/" + fileName);
                if (File.Exists(@"update/" + fileName))
                {
                  successful_download++;
                }
                else
                {
                  TextLogger.Log(LogLevel.Info, @"Failed to download " + fileName);
                }

              }
              catch (Exception ex)
              {
                TextLogger.Log(LogLevel.Info, ex.ToString());
              }
            }
            if (files_to_update_count != successful_download)
            {
              TextLogger.Log(LogLevel.Info, @"Not all update files were downloaded. Update aborted.");
              return false;
            }
          }
        }
      }
      catch (Exception ex)
      {
        Console.WriteLine(ex);
        return false;
      }
      finally
      {
        if (stream != null) stream.Close();
        webclient.Dispose();
      }

      // Also reached when no newer version exists, so files already in update, such as those Swap
      // copies, are still applied.
      if (!Directory.Exists("update")) return false;

      string[] updateFiles = Directory.GetFiles("update");
      if (updateFiles.Length == 0) return false;

      TextLogger.Log(LogLevel.Info, "Found update.");
      if (!BackupFiles(updateFiles)) return false;
      // Backing up comes first because RollbackUpdate restores only from update_backup.
      if (!ApplyUpdate(updateFiles))
      {
        RollbackUpdate();
        return false;
      }

      return true;
    }

    /// <summary>
    /// Version 2 copies v.dll and the optional v.pdb from v1 into update; any other value copies
    /// them from v2.
    /// </summary>
    public static string Swap(int Version)
    {
      string strReturn = "";

      if (!Directory.Exists(@"update")) Directory.CreateDirectory(@"update");

      if (Version == 2)
      {
        File.Copy(@"v1\v.dll", @"update\v.dll", true);

        if (File.Exists(@"v1\v.pdb"))
        {
          File.Copy(@"v1\v.pdb", @"update\v.pdb", true);
        }
        strReturn = "Simulate update to version 1";
      }
      else
      {
        File.Copy(@"v2\v.dll", @"update\v.dll", true);

        if (File.Exists(@"v2\v.pdb"))
        {
          File.Copy(@"v2\v.pdb", @"update\v.pdb", true);
        }
        strReturn = "Simulate update to version 2";
      }

      System.Console.WriteLine(strReturn);
      return strReturn;
    }
  }
}
