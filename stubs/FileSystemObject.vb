' Stand-in for the COM class Scripting.FileSystemObject, which this machine (no COM) lacks.
' checkDrive makes it with CreateObject("Scripting.FileSystemObject") and reads only Drives.
<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")> _
Public Class FileSystemObject
    Public ReadOnly Property Drives() As Object
        Get
            Return System.IO.DriveInfo.GetDrives()
        End Get
    End Property
End Class
