// Stand-in for the vendor's updater, Update.exe, which the update site serves and the scanner's
// auto update downloads beside the program and starts with "exe|dir|argument|marker|command line".
// It installs nothing: it waits for the program to exit and starts it again with the marker and the
// old command line, so that the program cleans up after the update.
class Updater {
    static void Main(string[] args) {
        string[] parts = string.Join(" ", args).Split('|');
        foreach (System.Diagnostics.Process program in System.Diagnostics.Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(parts[0]))) {
            program.WaitForExit();
        }
        System.Diagnostics.Process.Start(parts[0], (parts[3] + " " + parts[4]).Trim());
    }
}
