// Stand-in for Windows Management Instrumentation (System.Management), which has no service under
// Mono (its System.Management throws NotImplementedException). Placed beside the program, it is
// loaded in place of Mono's. It answers the one query the scanner makes,
// win32_logicaldisk.deviceid="<drive>" for VolumeSerialNumber, from the real file-system id of the
// mount (statvfs f_fsid), given like Windows gives a volume serial: eight hex digits.
namespace System.Management {
    public class ManagementBaseObject {
        protected ulong fileSystemId;

        public object this[string propertyName] {
            get {
                if (propertyName != "VolumeSerialNumber") {
                    throw new ArgumentException("Not found: " + propertyName);
                }
                return (fileSystemId & 0xFFFFFFFF).ToString("X8");
            }
        }
    }

    public class ManagementObject : ManagementBaseObject {
        private readonly string drive;

        public ManagementObject(string path) {
            int start = path.IndexOf("deviceid=\"", StringComparison.OrdinalIgnoreCase) + "deviceid=\"".Length;
            drive = path.Substring(start, path.IndexOf('"', start) - start);
        }

        public void Get() {
            Mono.Unix.Native.Statvfs stat;
            // The logical disk is the mount that holds the device id, found as DriveInfo finds it.
            if (Mono.Unix.Native.Syscall.statvfs(new IO.DriveInfo(drive).Name, out stat) != 0) {
                throw new InvalidOperationException("Not found: " + drive);
            }
            fileSystemId = stat.f_fsid;
        }
    }
}
