' Stand-in for syslinux.exe, the Windows installer that writes a drive's boot sector:
' a device tool not to be had here. It only writes the command line it was given
' to syslinux.log beside itself, for a run to read.
Module syslinux
    Sub Main()
        System.IO.File.WriteAllText(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "syslinux.log"), Command())
    End Sub
End Module
