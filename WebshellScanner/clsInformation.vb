Imports System.Management
Imports System.Security.Principal

''' <summary>
''' What the scanner shows of itself and of the machine: the program's title and version, the
''' drive roots, the user's rights and a volume's serial number. The project imports this class,
''' so its Shared members are also called without the Info. prefix.
''' </summary>
Friend Class clsInformation

    ' The program's own assembly, whichever program started it.
    Private Shared ReadOnly mobjAppInfo As New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetExecutingAssembly())

    Public Shared ReadOnly Property AppTitle() As String
        Get
            Return mobjAppInfo.Title
        End Get
    End Property

    Public Shared ReadOnly Property AppMajorVersion() As Integer
        Get
            Return mobjAppInfo.Version.Major
        End Get
    End Property

    Public Shared ReadOnly Property AppMinorVersion() As Integer
        Get
            Return mobjAppInfo.Version.Minor
        End Get
    End Property

    Public Shared ReadOnly Property UserIsAdministrator() As Boolean
        Get
            Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        End Get
    End Property

    ''' <summary>
    ''' The drive roots as the system names them (e.g. "C:\"), the names DriveInfo compares with.
    ''' </summary>
    Public Shared ReadOnly Property DrivesLetter() As String()
        Get
            Return IO.Directory.GetLogicalDrives()
        End Get
    End Property

    ''' <summary>
    ''' The volume serial number of the drive as eight hex digits, from WMI's Win32_LogicalDisk.
    ''' </summary>
    Public Function GetVolumeSerialNumber(ByVal strDrive As String) As String
        Dim objDisk As New ManagementObject("win32_logicaldisk.deviceid=""" & strDrive.TrimEnd("\"c) & """")
        objDisk.Get()
        Return objDisk("VolumeSerialNumber").ToString
    End Function

End Class
