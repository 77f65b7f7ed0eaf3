Imports System.IO
Imports System.Threading
Public Class mainForm

    ' file manage
    Dim fileUrl As String
    Dim fileLocal As String

    ''' <summary>
    ''' Root path of the target drive, such as "E:\". checkDrive leaves it at the last FAT drive it
    ''' lists, and createB_Click overwrites it from the selected combo item. execSyslinux lowercases
    ''' it. Paths are built by plain concatenation, so it must keep its trailing separator.
    ''' </summary>
    Dim usbDrive As String
    ''' <summary>
    ''' DriveInfo for the chosen drive, set in createB_Click before downloadFile runs. downloadFile
    ''' reads its sizes, and changeSyslinux reads its volume label.
    ''' </summary>
    Dim driveLabel As System.IO.DriveInfo

    ''' <summary>
    ''' Status string shared between methods. "Stop" means the user pressed Stop, "download" means
    ''' downloadFile failed, "syslinux" means changeSyslinux or execSyslinux failed, and "" means no
    ''' event. createB_Click checks it after each stage and clears it on the way out.
    ''' </summary>
    Dim stopWatch As String
    ''' <summary>
    ''' Base address of the download server; createB_Click copies it into header on every click.
    ''' </summary>
    Dim headers As String = "http://downloads.example/CreatorImage/Windows/Freeware/"
    ''' <summary>
    ''' Working URL prefix. Each click resets it to headers, then downloadFile appends a per-package
    ''' subfolder, so the reset keeps suffixes from piling up across runs.
    ''' </summary>
    Dim header As String

    Dim count As Integer
#Region "visible form"

#End Region
    ' module
#Region "module"
    ''' <summary>
    ''' Rebuilds the drive list on request. With no FAT drive the list is empty, so setting
    ''' SelectedIndex to 0 throws ArgumentOutOfRangeException, and that catch is the no-drive case.
    ''' </summary>
    Private Sub refreshDriveL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshDriveL.Click
        driveCombo.Items.Clear()
        checkDrive()
        driveCombo.Refresh()
        Try
            driveCombo.SelectedIndex = 0
        Catch ex As Exception
            MsgBox("USB drive is not found. Please insert USB.")
        End Try

    End Sub
    Private Sub mainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        descriptionText.Text = "1. Only use freeware version" + vbCrLf + _
                               "2. Check your system is connected to internet before start." + vbCrLf + _
                               "3. Only FAT or FAT32 file system is supported." + vbCrLf + _
                               "4. Any type of storage devices that use USB interface (USB, SSD, HDD) can be used." + vbCrLf

        ' Fills driveCombo and sets usbDrive. If no FAT drive exists, usbDrive stays empty, which
        ' createB_Click treats as no drive.
        checkDrive()


        ' These strings must match exactly the comparisons in createB_Click, downloadFile and
        ' reviveCombo_SelectedIndexChanged. "None" matches no branch, so no label is set and no
        ' subfolder is added to header.
        reviveCombo.Items.Add("None")
        reviveCombo.Items.Add("Clonefree-win")
        reviveCombo.Items.Add("Lightfree-win")
        reviveCombo.Items.Add("Lightfree-winS")
        reviveCombo.Items.Add("Lightfree-lin")
        reviveCombo.Items.Add("Portableminifree-win")
        reviveCombo.Items.Add("Portableminifree-lin")

        '' initialize comboboxes
        Try
            ' Setting the drive index first means that with no drives the exception also skips the
            ' reviveCombo default. Selecting "None" raises SelectedIndexChanged, but none of its
            ' messages apply.
            driveCombo.SelectedIndex = 0
            reviveCombo.SelectedIndex = 0
        Catch ex As Exception
            MsgBox("USB drive is not found. Please insert USB.")
        End Try
    End Sub
    ''' <summary>
    ''' The button has two roles, chosen by its Text: "Create REVIVE" starts a run and "Stop" asks a
    ''' running one to stop. downloadFile calls Application.DoEvents, so a Stop click re-enters this
    ''' handler while the first call is still downloading. That nested call sets stopWatch to "Stop"
    ''' and returns, and the download loop then sees the flag. Clicks in either role first delete
    ''' LiveOS, syslinux and ldlinux.sys on the drive.
    ''' </summary>
    Private Sub createB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles createB.Click
        header = headers ' this value assign from reviveCombo.SelectedItem's value at downloadFile()
        ' usbDrive is empty only when checkDrive has never found a FAT drive.
        If usbDrive = "" Then
            MsgBox("USB drive is not found. Please insert USB.")
            Exit Sub
        End If

        ' check internet available-------------------------
        If createB.Text = "Create REVIVE" Then
            'set http connection   
            'create request type http
            Dim request As System.Net.HttpWebRequest
            'create http response type
            'specify url of resource the evaluated item contains
            Dim response As System.Net.HttpWebResponse
            'url of the index file
            Dim indexUrl As String
            Try
                ' A GET for index.txt under the base URL serves as the connectivity test. Any
                ' exception, including an HTTP error status raised as WebException, is reported as
                ' no internet.
                indexUrl = header + "index.txt"

                ' Create a request for the URL.   
                request = System.Net.WebRequest.Create(indexUrl)

                '   get http response
                response = request.GetResponse()
                response.Close()
            Catch ex As Exception
                MsgBox("Internet is not available. chekc your line.")
                Exit Sub
            End Try
            'drive info
            Dim freeSpace As Long

            ' see the main drive info
            Dim drive As System.IO.DriveInfo
            Try
                ' Only whether this succeeds matters here; a failure, such as having no selection,
                ' ends the click before anything on the drive is touched.
                drive = My.Computer.FileSystem.GetDriveInfo(driveCombo.SelectedItem)
                freeSpace = drive.AvailableFreeSpace
            Catch ex As Exception
                MsgBox("Check USB drive.")
                Exit Sub
            End Try

            ' Progress and log are reset only when a new run starts, not on a Stop click.
            progressRateL.Text = "0%"
            ProgressBar1.Value = 0
            descriptionText.Text = ""
        End If

        Dim selectedDrive As String
        selectedDrive = driveCombo.SelectedItem
        usbDrive = selectedDrive.Substring(0, 3)
        Dim ldlinuxFile As String

        Try
            ' Recursive delete; exceptions such as a missing folder are ignored, so a fresh drive
            ' passes through.
            Directory.Delete(usbDrive + "LiveOS", True)
        Catch
        End Try
        Try
            Directory.Delete(usbDrive + "syslinux", True)
        Catch
        End Try

        ' ldlinux.sys sits at the drive root.
        ldlinuxFile = usbDrive + "ldlinux.sys"

        Try
            ' "ldlinux.sys is occupied by another process. close another process and try again.."
            File.SetAttributes(ldlinuxFile, FileAttributes.Archive) ' file extention status - key property!
            ' Setting only Archive clears ReadOnly, Hidden and System, which would otherwise make
            ' File.Delete throw on this file.
            File.Delete(ldlinuxFile)
        Catch
        End Try

        ' Stop branch. The log line and form re-enable happen here; the outer, still-running call
        ' sees "Stop" and winds down.
        If createB.Text = "Stop" Then
            stopWatch = "Stop"
            createB.Text = "Create REVIVE"
            ProgressBar1.InitializeLifetimeService()
            descriptionText.AppendText("Process is disrupted by user's request. " + vbCrLf)
            enableForm()
            Exit Sub
        ElseIf createB.Text = "Create REVIVE" Then
            descriptionText.Text = "1. Start to create REVIVE " & _
            reviveCombo.SelectedItem & vbCrLf
            disableForm()
        End If
        ' For the rest of the run the same button acts as Stop.
        createB.Text = "Stop"
        selectedDrive = selectedDrive.Substring(0, 2)

        ' set REVIVE format
        Dim reviveName As String
        reviveName = reviveCombo.SelectedItem
        driveLabel = My.Computer.FileSystem.GetDriveInfo(selectedDrive)

        ' Assigning VolumeLabel renames the volume on disk. changeSyslinux later writes this label
        ' into syslinux.cfg as root=LABEL and overlay=LABEL, so both stay in step. Each label has
        ' 10 characters, within the FAT limit of 11.
        If reviveName = "Clonefree-win" Then
            driveLabel.VolumeLabel = "REVIVE_CWP"
        ElseIf reviveName = "Lightfree-win" Then
            driveLabel.VolumeLabel = "REVIVE_LWP"
        ElseIf reviveName = "Lightfree-winS" Then
            driveLabel.VolumeLabel = "REVIVE_LWS"
        ElseIf reviveName = "Lightfree-lin" Then
            driveLabel.VolumeLabel = "REVIVE_LLS"
        ElseIf reviveName = "Portableminifree-win" Then
            driveLabel.VolumeLabel = "REVIVE_NBW"
        ElseIf reviveName = "Portableminifree-lin" Then
            driveLabel.VolumeLabel = "REVIVE_NBL"
        End If

        descriptionText.AppendText(" >> Drive    : " + selectedDrive + "\(" + driveLabel.VolumeLabel + ")" + vbCrLf _
                                   + " >> Software : " & reviveName & " is selected." & vbCrLf)
        
        ' downloading file------------------------
        If stopWatch <> "Stop" Then
            ' Runs on the UI thread and returns when all files are written, when the user stops
            ' ("Stop"), or when a download fails ("download").
            descriptionText.AppendText("2. Downloading firmware.." + vbCrLf)
            downloadFile()
        End If


        'Threading'
        Thread.Sleep(2000)


        'makeSyslinux
        If stopWatch <> "Stop" Then
            ' Clearing the flag before returning lets the next click start clean.
            If stopWatch = "download" Then
                stopWatch = ""
                descriptionText.AppendText("Process is disrupted." + vbCrLf)
                enableForm()
                Exit Sub
            End If
            ' Points the boot config at the new volume label; on failure it sets "syslinux".
            changeSyslinux()
            If stopWatch = "syslinux" Then
                stopWatch = ""
                descriptionText.AppendText("Process is disrupted." + vbCrLf)
                enableForm()
                Exit Sub
            End If
            descriptionText.AppendText("3. Final process in progress." + vbCrLf)

            ' Installs the boot loader onto the drive; a failure to launch the tool sets
            ' "syslinux".
            execSyslinux()
            If stopWatch = "syslinux" Then
                stopWatch = ""
                descriptionText.AppendText("Process is disrupted." + vbCrLf)
                enableForm()
                Exit Sub
            End If
            progressRateL.Text = "100%"
            Try
                ' downloadFile sets Maximum to 300 once it reaches its download loop; the empty
                ' catch covers runs where Maximum is still smaller.
                ProgressBar1.Value = 300
            Catch ex As Exception

            End Try
            descriptionText.AppendText("4. Finished creating REVIVE" + vbCrLf)
            MsgBox("Finished creating REVIVE")

            enableForm()
        End If
        ' After a Stop, the outer call skips every block guarded by stopWatch <> "Stop" and lands
        ' here, so this clears the flag for the next run.
        stopWatch = ""
    End Sub

    ''' <summary>
    ''' Shows an info box for each package family. The "Lightfree-" substring covers all three Light
    ''' variants. The names are distinct, so at most one box appears, and "None" shows nothing.
    ''' </summary>
    Private Sub reviveCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reviveCombo.SelectedIndexChanged
        If reviveCombo.SelectedItem = "Portableminifree-win" Or _
           reviveCombo.SelectedItem = "Portableminifree-lin" Then
            MsgBox(reviveCombo.SelectedItem & " description :" & vbCrLf _
                   & vbCrLf & "The ever first hardware for backup and recovery done by a SINGLE command. " & vbCrLf _
                   & "Feature : Works FREE with a separate storage device to save a backup image" & vbCrLf _
                   & "1. Maximum data size can backup is 7GB." & vbCrLf _
                   & "2. 4GB usb(or over) required.")
        End If
        ' SelectedItem is typed Object, so indexOf is resolved late at run time.
        If reviveCombo.SelectedItem.indexOf("Lightfree-") <> -1 Then
            MsgBox(reviveCombo.SelectedItem & " description :" & vbCrLf _
                   & vbCrLf & "Norton Ghost or True Image can be our rivals, but with Revive Light, backup and " & vbCrLf _
                   & " recovery can be done just by three commands. " & vbCrLf _
                   & "Feature : Size does not matter for saving backup image." & vbCrLf _
                   & "Limitation : Requires separate storage device to save a backup image. ")
        End If


        If reviveCombo.SelectedItem.indexOf("Clonefree-") <> -1 Then
            MsgBox(reviveCombo.SelectedItem & " description :" & vbCrLf _
                   & vbCrLf & "A utility to make the clone of system hard disk by a SINGLE command." & vbCrLf _
                   & "Feature : No time to recovery." & vbCrLf _
                   & "Limitation : Requires separate disk to clone your system disk")
        End If
    End Sub
#End Region

    ' function 
#Region "support function"
    Private Sub checkDrive_old()
        Dim fs As Object
        Dim drives As Object
        Dim drive As Object
        fs = CreateObject("Scripting.FileSystemObject")
        drives = fs.Drives
        Dim usbName As String
        Dim driveInfo As String
        For Each drive In drives
            ' In FileSystemObject, DriveType 1 is removable and 0 is unknown.
            If drive.DriveType = 1 _
                    Or drive.DriveType = 0 Then
                driveInfo = ""
                usbName = ""

                driveInfo &= "Drive : " & drive.DriveLetter & vbCrLf
            End If

        Next
    End Sub
    ' update on 120508
    Private Sub checkDrive()
        ' Lists every drive formatted FAT or FAT32, whatever its bus. DriveFormat throws on drives
        ' that are not ready, such as empty card readers, and the catch skips those. usbDrive ends
        ' as the last match.
        driveCombo.Items.Clear()
        Dim drive As System.IO.DriveInfo

        ' create object FileSystem
        Dim fs As Object
        Dim drives As Object

        fs = CreateObject("Scripting.FileSystemObject")
        drives = fs.Drives
        drives = My.Computer.FileSystem.Drives
        For Each drive In drives
            drive = My.Computer.FileSystem.GetDriveInfo(drive.Name)
            Try

                If drive.DriveFormat = "FAT32" Or drive.DriveFormat = "FAT" Then
                    Dim driveInfo As String
                    driveInfo = ""
                    Dim usbName As String
                    usbName = ""
                    ' set a drive
                    usbDrive = drive.Name
                    driveInfo += "Drive : " + drive.VolumeLabel + vbCrLf

                    Dim usbSizeInt As Integer
                    ' Bytes to MB, rounded to the nearest value on conversion to Integer. For
                    ' example, 4,000,000,000 bytes gives 3814.7, which becomes 3815.
                    usbSizeInt = drive.TotalSize / 1024 / 1024
                    usbName += " : " & usbSizeInt
                    ' createB_Click depends on the item starting with the three-character root.
                    driveCombo.Items.Add(drive.Name & " (" & usbSizeInt & "M)")

                End If
            Catch ex As Exception
            End Try



        Next
    End Sub
    ''' <summary>
    ''' Creates the folder tree on the drive, then builds a list of relative paths. Each file is
    ''' fetched from header &amp; path and written to usbDrive &amp; path, so server and drive share
    ''' one layout. Progress comes from growth in used drive space, and stop or failure is signalled
    ''' through stopWatch. After all files, it copies vesamenu.c32 from the application's Tools
    ''' folder and creates the log file.
    ''' </summary>
    Private Sub downloadFile()
        ' localFile
        ' download file
        ' fileName
        ' fileList[n]
        ' read line to variable

        Directory.CreateDirectory(usbDrive + "LiveOS")
        ' CreateDirectory does nothing for folders that already exist and creates missing parents.
        ' Windows accepts the forward slashes.
        Directory.CreateDirectory(usbDrive + "syslinux")
        Directory.CreateDirectory(usbDrive + "syslinux/Log")

        Directory.CreateDirectory(usbDrive + "SelviRex")
        Directory.CreateDirectory(usbDrive + "SelviRex/Image_win")
        Directory.CreateDirectory(usbDrive + "SelviRex/Image_winS")
        Directory.CreateDirectory(usbDrive + "SelviRex/Image_lin")
        Directory.CreateDirectory(usbDrive + "SelviRex/Win")
        Directory.CreateDirectory(usbDrive + "SelviRex/WinS")
        Directory.CreateDirectory(usbDrive + "SelviRex/Lin")
        Directory.CreateDirectory(usbDrive + "SelviRex/Win/dev")
        Directory.CreateDirectory(usbDrive + "SelviRex/WinS/dev")
        Directory.CreateDirectory(usbDrive + "SelviRex/Lin/dev")
        Directory.CreateDirectory(usbDrive + "SelviRex/Lin/lvm")

        Directory.CreateDirectory(usbDrive + "SelviRex/Store")

        Directory.CreateDirectory(usbDrive + "Install")
        Directory.CreateDirectory(usbDrive + "Install/Image_win")
        Directory.CreateDirectory(usbDrive + "Install/Image_winS")
        Directory.CreateDirectory(usbDrive + "Install/Image_lin")
        Directory.CreateDirectory(usbDrive + "Install/Win")
        Directory.CreateDirectory(usbDrive + "Install/WinS")
        Directory.CreateDirectory(usbDrive + "Install/Lin")
        Directory.CreateDirectory(usbDrive + "Install/Win/dev")
        Directory.CreateDirectory(usbDrive + "Install/WinS/dev")
        Directory.CreateDirectory(usbDrive + "Install/Lin/dev")
        Directory.CreateDirectory(usbDrive + "Install/Lin/lvm")
        Directory.CreateDirectory(usbDrive + "Install/Store")

        Dim br As IO.BinaryReader
        Dim fileList As New ArrayList
        Dim file As IO.FileInfo
        Dim url As String

        ' Appends the package folder. For example, "Lightfree-winS" gives base + "Light/WinS/".
        ' This relies on createB_Click having reset header.
        If reviveCombo.SelectedItem = "Clonefree-win" Then
            header += "Clone/Win/"
        ElseIf reviveCombo.SelectedItem = "Lightfree-win" Then
            header += "Light/Win/"
        ElseIf reviveCombo.SelectedItem = "Lightfree-winS" Then
            header += "Light/WinS/"
        ElseIf reviveCombo.SelectedItem = "Lightfree-lin" Then
            header += "Light/Lin/"
        ElseIf reviveCombo.SelectedItem = "Portableminifree-win" Then
            header += "Portablemini/Win/"
        ElseIf reviveCombo.SelectedItem = "Portableminifree-lin" Then
            header += "Portablemini/Lin/"
        End If

        ' Paths use forward slashes and serve both as URL suffix and as local path.
        fileList.Add("LiveOS/squashfs.img")
        fileList.Add("LiveOS/overlay-LAB-UID")
        fileList.Add("LiveOS/osmin.img")
        fileList.Add("LiveOS/livecd-iso-to-disk")

        fileList.Add("syslinux/auth.its")
        fileList.Add("syslinux/initrd0.img")
        fileList.Add("syslinux/isolinux.bin")
        fileList.Add("syslinux/memtest")
        fileList.Add("syslinux/syslinux.cfg")
        fileList.Add("syslinux/vmlinuz0")
        fileList.Add("syslinux/boot.cat")
        fileList.Add("syslinux/ldlinux.sys")

        ' Portablemini packages add 20 script files, 34 in all. The other packages download 14.
        If reviveCombo.SelectedItem.IndexOf("Portablemini") <> -1 Then
            fileList.Add("SelviRex/Win/auto.inf")
            fileList.Add("SelviRex/Win/fdisk.inf")
            fileList.Add("SelviRex/Win/fdisk_boot.inf")
            fileList.Add("SelviRex/Win/fdisk_boot_logical.inf")
            fileList.Add("SelviRex/Win/dir.php.bin")
            fileList.Add("SelviRex/Win/file.php.bin")
            fileList.Add("SelviRex/Win/listC_win")
            fileList.Add("SelviRex/Win/listX_win")
            fileList.Add("SelviRex/Win/regul2.php.bin")
            fileList.Add("SelviRex/Win/regul3.php.bin")
            fileList.Add("SelviRex/Win/regul.php.bin")
            fileList.Add("SelviRex/Win/replace.php.bin")

            fileList.Add("SelviRex/Lin/dir.php.bin")
            fileList.Add("SelviRex/Lin/file.php.bin")
            fileList.Add("SelviRex/Lin/listC_Lin")
            fileList.Add("SelviRex/Lin/listX_Lin")
            fileList.Add("SelviRex/Lin/regul2.php.bin")
            fileList.Add("SelviRex/Lin/regul3.php.bin")
            fileList.Add("SelviRex/Lin/regul.php.bin")
            fileList.Add("SelviRex/Lin/replace.php.bin")
        End If
        fileList.Add("syslinux/splash.jpg")
        fileList.Add("GPL")

        ' check driveCapacity 
        Dim diskFreeSpace As Integer
        ' With less than 300 MB free, the button text is reset and the method returns before any
        ' download.
        diskFreeSpace = driveLabel.TotalFreeSpace / 1024 / 1024
        If diskFreeSpace < 300 Then
            MsgBox("Minimum disk space is 300MB or over.")
            createB.Text = "Create REVIVE"
            Exit Sub
        End If

        ' The bar counts MB on a 0–300 scale, matching the 300 MB space check.
        ProgressBar1.Maximum = 300

        Dim usedSpace As Long
        ' Baseline for progress. Later readings subtract it, so the bar shows only MB written
        ' during this download.
        usedSpace = driveLabel.TotalSize - driveLabel.TotalFreeSpace

        Dim o As Integer
        Dim percentage As Integer
        Dim storage As Object

        Dim request As System.Net.HttpWebRequest
        Dim receiveStream As System.IO.Stream
        Dim response As System.Net.HttpWebResponse

        ' For loop start here.

        For o = 0 To fileList.Count - 1
            Try

                'write progress
                url = header & fileList(o)
                ' Create a request for the URL.
                fileLocal = usbDrive & fileList(o)
                request = System.Net.WebRequest.Create(url)
                response = request.GetResponse()
                receiveStream = response.GetResponseStream()
                br = New IO.BinaryReader(receiveStream)
                file = New IO.FileInfo(fileLocal)
                If file.Exists Then file.Delete()

                storage = file.OpenWrite()

                Try
                    Dim buffer(204800) As Byte

                    Dim read As Integer
                    Do
                        ' Read returns 0 at end of stream; writing zero bytes is harmless, and the
                        ' loop condition then ends the file.
                        read = br.Read(buffer, 0, buffer.Length)
                        storage.Write(buffer, 0, read)


                        ' Write progress
                        diskFreeSpace = driveLabel.TotalSize - driveLabel.TotalFreeSpace - usedSpace
                        diskFreeSpace = diskFreeSpace / 1024 / 1024
                        ProgressBar1.Increment(30)
                        If diskFreeSpace < 0 Then
                            diskFreeSpace = 0
                        End If
                        ProgressBar1.Value = diskFreeSpace  ' 300M
                        percentage = (diskFreeSpace / 300) * 100
                        progressRateL.Text = percentage & "%"


                        ' Handles pending UI messages, including a Stop click that re-enters
                        ' createB_Click and sets stopWatch.
                        Application.DoEvents()
                        ' Write progress
                        '-----detect click, stop downloading-------------	
                        If stopWatch = "Stop" Then
                            ' On Stop, streams are closed and the method returns with stopWatch
                            ' still "Stop", so the caller skips later stages. The partly written
                            ' file stays on the drive.
                            storage.flush()
                            receiveStream.Close()
                            br.Close()
                            storage.Close()

                            request.Abort()

                            response.Close()
                            Exit Sub
                        End If
                    Loop While Not read = 0
                    ' modify point. 110508.
                    storage.flush()
                    receiveStream.Close()
                    br.Close()
                    storage.Close()
                    ' update on 07/09/2008----------------------------------------
                    ' catch test.php --> rename test.php.bin & and create localFile : test.php.bin --> test.php
                    If file.FullName.IndexOf(".php.bin") <> -1 Then
                        IO.File.Delete(file.FullName.Substring(0, file.FullName.IndexOf(".bin")))
                        file.CopyTo(file.FullName.Substring(0, file.FullName.IndexOf(".bin")))
                    End If

                Catch ex As Exception
                    ' Failure while streaming a file. Unless the user asked to stop, it is marked
                    ' "download" so createB_Click reports the disruption.
                    MsgBox(ex.ToString)
                    storage.Close()
                    If stopWatch <> "Stop" Then
                        ' stopWatch disrupted at mainForm 'Stop'
                        ' when this if statement is active, process for close thread.
                        MsgBox("Downloading is disrupted. Please, trye again.")

                        createB.Text = "Create REVIVE"
                        stopWatch = "download"
                        receiveStream.Close()
                        br.Close()
                        request.Abort()
                        response.Close()
                        Exit Sub
                    End If
                End Try
            Catch
                ' Failure to request, open or create a file, such as an HTTP error for one path.
                ' It is also marked "download".
                Thread.Sleep(100)
                MsgBox("Downloading is disrupted. Please, trye again.")
                createB.Text = "Create REVIVE"
                stopWatch = "download"
                Exit Sub
            End Try
        Next
        Try
            Dim curDir As String
            curDir = My.Application.Info.DirectoryPath


            ' These are the request and response of the last file in the list.
            request.Abort()
            response.Close()


            ' change point.
            IO.File.Copy(curDir & "/Tools/vesamenu.c32", usbDrive + "syslinux/vesamenu.c32")
            ' make log folder at last.
            IO.File.Create(usbDrive + "syslinux/Log/a.txt").Close()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Copies receiveStream into fileLocal in 1025-byte chunks. Progress is shown as MB of drive
    ''' space used since the call began, on a 0–300 scale. On Stop it closes the streams and aborts
    ''' the given thread. The br, file, usbSize and Rate arguments are overwritten and serve only as
    ''' locals.
    ''' </summary>
    Private Sub fileThread(ByVal thread As Threading.Thread, ByVal br As IO.BinaryReader, ByVal receiveStream As IO.Stream, ByVal file As IO.FileInfo, ByVal usbSize As Integer, ByVal Rate As Integer)
        br = New IO.BinaryReader(receiveStream)
        file = New IO.FileInfo(fileLocal)
        If file.Exists Then file.Delete()
        Dim usbLeft As Long = driveLabel.TotalSize - driveLabel.TotalFreeSpace

        Dim storage As Object
        storage = file.OpenWrite()

        ' System.IO.FileStream 
        Dim buffer(1024) As Byte

        Dim read As Integer
        Do
            read = br.Read(buffer, 0, buffer.Length)
            storage.Write(buffer, 0, read)

            '-----detect click, stop downloading-------------	
            ProgressBar1.Maximum = 300

            usbSize = (driveLabel.TotalSize - driveLabel.TotalFreeSpace - usbLeft)

            usbSize = usbSize / 1024 / 1024
            ProgressBar1.Increment(30)
            ProgressBar1.Value = usbSize
            Rate = (usbSize / 300) * 100
            progressRateL.Text = CType(Rate, String) + "%"
            Application.DoEvents()
            If stopWatch = "Stop" Then
                storage.flush()
                receiveStream.Close()
                br.Close()
                storage.Close()
                thread.Abort()
                Exit Do
            End If
        Loop While Not read = 0 'Read returns zero when the end of stream is reached
        storage.flush()
        receiveStream.Close()
        br.Close()
        storage.Close()
    End Sub
    Private Sub closeObjects()

    End Sub
    ''' <summary>
    ''' Renames syslinux.cfg to .old and streams it line by line into a new syslinux.cfg. Each line
    ''' containing "rhgb" is rebuilt so root and overlay name the volume label instead of a UUID.
    ''' For example, "append a root=UUID=x rootfstype=vfat ro overlay=UUID=y rhgb quiet" becomes
    ''' "append a root=LABEL=L rootfstype=vfat ro overlay=LABEL=L rhgb". Any failure sets stopWatch
    ''' to "syslinux".
    ''' </summary>
    Private Sub changeSyslinux()
        Try
            ' have a bug when usb re-initialization.
            File.Move(usbDrive + "syslinux\syslinux.cfg",  _
                      usbDrive + "syslinux\syslinux.cfg.old")
            Threading.Thread.Sleep(100)
            Dim sw As New System.IO.StreamWriter(usbDrive + "syslinux\syslinux.cfg")
            Dim sr As IO.StreamReader = New IO.StreamReader(usbDrive + "syslinux\syslinux.cfg.old")
            Dim line As String
            ' enable the commentLine jump
            line = sr.ReadLine
            Do While line IsNot Nothing
                Try
                    ' define Initialize value ---before while statement, but make error.
                    If line.IndexOf("rhgb") <> -1 Then
                        'write file.
                        Dim first As String
                        ' If root=UUID or rootfstype= is missing, IndexOf returns -1, Substring
                        ' throws, and the catch writes the line unchanged.
                        first = line.Substring(0, line.IndexOf("root=UUID"))
                        line = line.Substring(line.IndexOf("rootfstype="))
                        Dim last As String
                        last = line.Substring(0, line.IndexOf("overlay=UUID"))
                        ' Text after overlay=UUID is dropped and " rhgb" is appended again.
                        line = first & "root=LABEL=" & Trim(driveLabel.VolumeLabel) & _
                             " " & last & "overlay=LABEL=" & Trim(driveLabel.VolumeLabel) & " rhgb"
                    End If
                Catch ex As Exception
                End Try
                ' line include ' symbol line

                sw.WriteLine(line)
                line = sr.ReadLine
            Loop
            sw.Flush()
            sr.Close()
            sw.Close()

            sw.Dispose()
            sr.Dispose()


            ' The .old copy is removed only after the rewrite completes without error.
            System.IO.File.Delete(usbDrive + "syslinux\syslinux.cfg.old")

        Catch ex As Exception
            ' make disrupted when there is errors while this process.

            MsgBox("REVIVE can't be inititalized. Please, try again.")
            createB.Text = "Create REVIVE"
            stopWatch = "syslinux"
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Runs Tools\syslinux.exe from the application folder. For drive "E:\", it gets "-maf -d
    ''' e:\syslinux e:", syslinux's switches for installing the MBR, marking the partition active,
    ''' forcing, and using that directory. Shell's Wait argument blocks until the tool exits. Its
    ''' exit code is not read, so only a failure to launch sets "syslinux".
    ''' </summary>
    Private Sub execSyslinux()
        Try
            usbDrive = usbDrive.ToLower()
            ' syslinux can't execute by contextual order.
            Dim curDir As String
            curDir = My.Application.Info.DirectoryPath
            Shell("""" & curDir & "/Tools/syslinux.exe"" -maf -d " & usbDrive & "syslinux " & usbDrive.Substring(0, 2), vbMinimizedFocus, True)
            Thread.Sleep(1000)
        Catch ex As Exception
            MsgBox("REVIVE can't be inititalized. Please, try again.")
            stopWatch = "syslinux"
        End Try
    End Sub
    Public Sub ftpClientSampl()

    End Sub

    ''' <summary>
    ''' createB is never disabled by disableForm, so it stays clickable to act as Stop. This resets
    ''' its caption.
    ''' </summary>
    Private Sub enableForm()
        driveCombo.Enabled = True
        reviveCombo.Enabled = True
        createB.Enabled = True
        createB.Text = "Create REVIVE"
    End Sub
    Private Sub disableForm()
        driveCombo.Enabled = False
        reviveCombo.Enabled = False
    End Sub

#End Region
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub buyB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buyB.Click
        ' Opens the default instance of buyerForm without blocking this form.
        buyerForm.Show()
    End Sub
End Class
