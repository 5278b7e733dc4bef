/*
 * Checks a remote folder for a newer release of the entry application and, if one exists and the
 * user agrees, downloads and starts an updater executable in the startup folder. CheckUpdate first
 * returns the command line to the caller with the marker removed; when the marker was present, it
 * only deletes leftover files. Otherwise it reads a version file whose fields are separated by '|'
 * and compares the first field with the product version using IsNewerVersion. It returns true only
 * after the updater process has started.
 */
namespace Update {
    public class AutoUpdate {
        public bool CheckUpdate(ref string CommandLine, string RemotePath) {
            const string updatedMarker = "a&u*t*o#u@p!";
            const string versionFile = "Update.dat";
            string appName = System.Reflection.Assembly.GetEntryAssembly().GetName().Name;
            string remoteDir = RemotePath + appName + "/";
            string startupPath = System.Windows.Forms.Application.StartupPath;
            // This is set before either return path, so the caller always receives the original
            // arguments without the marker.
            CommandLine = Microsoft.VisualBasic.Strings.Replace(Microsoft.VisualBasic.Interaction.Command(), updatedMarker, "");

            // A command line containing the marker skips the server check. It deletes the updater
            // and each *.old file, swallows errors, and returns false. Each file has its own
            // handler, so one locked file does not stop the loop.
            if (Microsoft.VisualBasic.Strings.InStr(Microsoft.VisualBasic.Interaction.Command(), updatedMarker) > 0) {
                try {
                    System.IO.File.Delete(startupPath + "\\Update.exe");
                    // Dir with a pattern starts the enumeration, and Dir() with no arguments
                    // returns the next match, or an empty string when none remain.
                    string oldFile = Microsoft.VisualBasic.FileSystem.Dir(startupPath + "\\*.old", Microsoft.VisualBasic.FileAttribute.Normal);
                    while (!string.IsNullOrEmpty(oldFile)) {
                        try {
                            System.IO.File.Delete(startupPath + "\\" + oldFile);
                        } catch (System.Exception) {
                        }
                        oldFile = Microsoft.VisualBasic.FileSystem.Dir();
                    }
                } catch (System.Exception) {
                }
                return false;
            }

            bool updaterStarted = false;
            try {
                using System.Net.WebClient client = new System.Net.WebClient();
                using System.IO.StreamReader reader = new System.IO.StreamReader(client.OpenRead(remoteDir + versionFile));
                string versionInfo = reader.ReadToEnd();
                reader.Close();
                if (!string.IsNullOrEmpty(versionInfo)) {
                    // The first field is the version and the second is passed to the updater. If
                    // an update is accepted and the text has no '|', parts[1] throws, and the
                    // outer handler reports the error.
                    string[] parts = Microsoft.VisualBasic.Strings.Split(versionInfo, "|");
                    if (IsNewerVersion(parts[0], System.Windows.Forms.Application.ProductVersion)) {
                        bool scannerRunning = false;
                        foreach (System.Diagnostics.Process process in System.Diagnostics.Process.GetProcesses()) {
                            if (string.CompareOrdinal(process.ProcessName, "WebshellScanner") == 0) {
                                scannerRunning = true;
                                break;
                            }
                        }
                        if (scannerRunning) {
                            Microsoft.VisualBasic.MsgBoxResult answer = Microsoft.VisualBasic.Interaction.MsgBox("发现新版本，是否升级？", Microsoft.VisualBasic.MsgBoxStyle.YesNo | Microsoft.VisualBasic.MsgBoxStyle.Question);
                            if (answer == Microsoft.VisualBasic.MsgBoxResult.Yes) {
                                // The fields are joined with '|' in this order: executable path,
                                // remote folder, second field of the version file, marker, and
                                // original command line.
                                string updaterArguments = System.Windows.Forms.Application.ExecutablePath + "|" +
                                    remoteDir + "|" +
                                    parts[1] + "|" +
                                    updatedMarker + "|" +
                                    Microsoft.VisualBasic.Interaction.Command();
                                client.DownloadFile(remoteDir + "Update.exe", startupPath + "\\Update.exe");
                                System.Diagnostics.Process.Start(startupPath + "\\Update.exe", updaterArguments);
                                updaterStarted = true;
                            }
                        } else {
                            Microsoft.VisualBasic.Interaction.MsgBox("发现新版本，由于本机不支持.net环境，请去铱迅官网下载更新！", Microsoft.VisualBasic.MsgBoxStyle.Critical);
                            System.Diagnostics.Process.Start("http://sales.talmetec.example/download.html");
                        }
                    }
                }
            } catch (System.Exception ex) {
                Microsoft.VisualBasic.Interaction.MsgBox("There was a problem runing the Auto Update.\rPlease Contact http://bbs.talmetec.example for help!\r" + ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical);
                return false;
            }
            return updaterStarted;
        }

        private static bool IsNewerVersion(string remoteVersion, string currentVersion) {
            System.Version remote, current;
            if (System.Version.TryParse(remoteVersion, out remote) && System.Version.TryParse(currentVersion, out current)) {
                return remote > current;
            }
            return string.CompareOrdinal(remoteVersion, currentVersion) > 0;
        }
    }
}
