' Drives mainForm as the program shows it. Its message boxes are read and closed by a Timer.
' The Create steps run on a temporary folder standing for the USB drive, against the
' download server stand-in, which serves a product tree made here.
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' Base address of the downloads. Prepare writes it into the form's header field. Serve mirrors
    ''' its path under the served folder, so a proxied request's path maps onto a file there.
    ''' </summary>
    Const header As String = "http://downloads.example/CreatorImage/Windows/Freeware/"
    ''' <summary>
    ''' Folder the download server serves. It is filled once by the shared constructor and is not
    ''' deleted afterwards.
    ''' </summary>
    Shared ReadOnly served As String = Path.GetTempPath() & "brisaro-server-" & Guid.NewGuid().ToString("N")
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 4*1024*1024+1 = 4,194,305 bytes. The bytes are
    ''' seeded and random, so the downloaded copy can be compared byte for byte.
    ''' </summary>
    Shared ReadOnly squashfs(4 * 1024 * 1024) As Byte
    ''' <summary>
    ''' Served as the second line of syslinux.cfg. The rewrite test expects both UUID= values to
    ''' become LABEL= plus the volume label, and the word quiet to be dropped.
    ''' </summary>
    Const cfgLine As String = "  append initrd=initrd0.img root=UUID=0a1b rootfstype=ext4 ro liveimg overlay=UUID=0a1b quiet rhgb"

    ''' <summary>
    ''' Per-test folder used as the drive. The trailing slash matters because paths are built by
    ''' plain concatenation, such as drive &amp; "GPL".
    ''' </summary>
    ReadOnly drive As String = Path.GetTempPath() & "brisaro-" & Guid.NewGuid().ToString("N") & "/"
    ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Ticks every 50 ms on the UI thread, so a message box shown modally by the form is captured
    ''' and closed while its own message loop runs.
    ''' </summary>
    WithEvents closer As New Timer With {.Interval = 50}
    ReadOnly form As New mainForm

    ''' <summary>
    ''' Builds the served tree once, before any test. Each file's content is its own relative name,
    ''' except squashfs.img and syslinux.cfg, so assertions can tell copied files apart by content.
    ''' </summary>
    Shared Sub New()
        ' Seed 1 gives the same image bytes on every run.
        Call New Random(1).NextBytes(squashfs)
        For Each product As String In {"Light/Win/", "Portablemini/Win/"}
            For Each name As String In ("LiveOS/overlay-LAB-UID LiveOS/osmin.img LiveOS/livecd-iso-to-disk syslinux/auth.its syslinux/initrd0.img syslinux/isolinux.bin " &
                                        "syslinux/memtest syslinux/vmlinuz0 syslinux/boot.cat syslinux/ldlinux.sys syslinux/splash.jpg GPL").Split(" "c)
                Serve(product & name, name)
            Next
            Serve(product & "LiveOS/squashfs.img", squashfs)
            Serve(product & "syslinux/syslinux.cfg", "label linux0" & vbLf & cfgLine & vbLf)
        Next
        For Each name As String In ("Win/auto.inf Win/fdisk.inf Win/fdisk_boot.inf Win/fdisk_boot_logical.inf Win/dir.php.bin Win/file.php.bin Win/listC_win Win/listX_win Win/regul2.php.bin " &
                                    "Win/regul3.php.bin Win/regul.php.bin Win/replace.php.bin Lin/dir.php.bin Lin/file.php.bin Lin/listC_Lin Lin/listX_Lin Lin/regul2.php.bin " &
                                    "Lin/regul3.php.bin Lin/regul.php.bin Lin/replace.php.bin").Split(" "c)
            ' SelviRex files exist only under Portablemini, so a Lightfree-win download leaves no
            ' SelviRex folder on the drive.
            Serve("Portablemini/Win/SelviRex/" & name, name)
        Next

        ' Binding port 0 lets the system choose a free port. The listener is stopped at once so
        ' the server can take that port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As String = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        ' A background thread keeps the server's endless accept loop from holding the process
        ' open.
        Dim server As New Threading.Thread(Sub() DownloadServer.Main({served, port}))
        server.IsBackground = True
        server.Start()
        ' Default-proxy web requests now reach the local server with the full URL. The server
        ' serves by the URL's path alone.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & port)
    End Sub

    ''' <summary>
    ''' content is either a String, written as ASCII bytes, or a Byte array. Parent folders are
    ''' created first.
    ''' </summary>
    Private Shared Sub Serve(ByVal name As String, ByVal content As Object)
        Dim file As String = served & "/CreatorImage/Windows/Freeware/" & name
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        If TypeOf content Is String Then content = Text.Encoding.ASCII.GetBytes(content)
        IO.File.WriteAllBytes(file, content)
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own form, drive folder and
    ''' message list. The timer starts before Show so the message from the form's startup is caught.
    ''' </summary>
    Sub New()
        Directory.CreateDirectory(drive)
        closer.Start()
        form.Show()
    End Sub

    ''' <summary>
    ''' Closes every open form, including any buyerForm a test opened, then deletes the drive folder
    ''' with its contents.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        closer.Stop()
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            open.Close()
        Next
        Directory.Delete(drive, True)
    End Sub

    ''' <summary>
    ''' Message boxes are recognised by type name. Their text is read by reflection from the private
    ''' field msgbox_text before they are closed.
    ''' </summary>
    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box.GetType().Name = "MessageBoxForm" Then
                messages.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                box.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first non-public instance field or method of mainForm with this name. Callers
    ''' then use SetValue, GetValue or Invoke on it through late binding.
    ''' </summary>
    Private Function Member(ByVal name As String) As Object
        Return GetType(mainForm).GetMember(name, BindingFlags.NonPublic Or BindingFlags.Instance)(0)
    End Function

    ' Sets what createB_Click sets before its steps, with the temporary folder as the drive.
    Private Sub Prepare(ByVal product As String)
        Member("usbDrive").SetValue(form, drive)
        ' changeSyslinux takes the volume label from this DriveInfo, as the expected cfg text
        ' shows.
        Member("driveLabel").SetValue(form, New DriveInfo("/"))
        Member("header").SetValue(form, header)
        ' Selecting a product also raises its description message, which the Clear below discards.
        form.reviveCombo.SelectedItem = product
        messages.Clear()
    End Sub

    Private Sub Run(ByVal stepName As String)
        Member(stepName).Invoke(form, Nothing)
    End Sub

    <Fact>
    Sub StartShowsProductsAndSaysNoDriveFound()
        ' This single message comes from the drive check the form runs when it is shown.
        Assert.Equal({"USB drive is not found. Please insert USB."}, messages)
        Assert.True(form.Visible)
        Assert.Equal("BrisaRo V1.0", form.Text)
        Assert.StartsWith("1. Only use freeware version", form.descriptionText.Text)
        Assert.Equal(4, form.descriptionText.Lines.Count(Function(line) line <> ""))
        Assert.Equal({"None", "Clonefree-win", "Lightfree-win", "Lightfree-winS", "Lightfree-lin", "Portableminifree-win", "Portableminifree-lin"}, form.reviveCombo.Items.Cast(Of String))
        Assert.Empty(form.driveCombo.Items)
    End Sub

    <Fact>
    Sub RefreshReadsTheDrivesAgain()
        messages.Clear()
        ' OnClick is protected, so it is invoked by reflection to raise the link's Click as a user
        ' would.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.refreshDriveL, {EventArgs.Empty})
        Assert.Equal({"USB drive is not found. Please insert USB."}, messages)
    End Sub

    <Fact>
    Sub ProductsShowTheirDescriptionAndNoneShowsNone()
        For Each product As String In {"None", "Clonefree-win", "Lightfree-lin", "Portableminifree-win"}
            messages.Clear()
            form.reviveCombo.SelectedItem = product
            If product = "None" Then
                Assert.Empty(messages)
            Else
                ' Each product raises exactly one box beginning with its name; None raises none.
                Assert.StartsWith(product & " description :", Assert.Single(messages))
            End If
        Next
    End Sub

    <Fact>
    Sub CreateRefusesWithoutDriveInternetOrUsableDrive()
        messages.Clear()
        ' Three clicks give three refusals in turn: no drive set, then the internet check failing
        ' while index.txt is missing, then index.txt served but the folder not usable as a drive.
        form.createB.PerformClick()
        Member("usbDrive").SetValue(form, drive)
        form.createB.PerformClick()
        ' index.txt stays in the shared served folder for all later tests.
        File.WriteAllText(served & "/CreatorImage/Windows/Freeware/index.txt", "index")
        form.createB.PerformClick()
        Assert.Equal({"USB drive is not found. Please insert USB.", "Internet is not available. chekc your line.", "Check USB drive."}, messages)
        ' the checks leave no connection held: the download still gets its files
        form.createB.PerformClick()
        Prepare("Lightfree-win")
        Run("downloadFile")
        Assert.Empty(messages)
    End Sub

    <Fact>
    Sub CreateDownloadsRewritesSyslinuxCfgAndRunsSyslinux()
        Prepare("Lightfree-win")
        Run("downloadFile")
        ' A full byte comparison shows the 4 MB image arrived intact.
        Assert.Equal(squashfs, File.ReadAllBytes(drive & "LiveOS/squashfs.img"))
        Assert.Equal("GPL", File.ReadAllText(drive & "GPL"))
        Assert.True(form.ProgressBar1.Value > 0)
        ' vesamenu.c32 is not served; it comes from the system's syslinux module folder.
        Assert.Equal(File.ReadAllBytes("/usr/lib/syslinux/modules/bios/vesamenu.c32"), File.ReadAllBytes(drive & "syslinux/vesamenu.c32"))
        Assert.True(File.Exists(drive & "syslinux/Log/a.txt"))
        Assert.False(File.Exists(drive & "SelviRex/Win/dir.php.bin"))

        Run("changeSyslinux")
        Dim label As String = Trim(New DriveInfo("/").VolumeLabel)
        Assert.Equal({"label linux0", "  append initrd=initrd0.img root=LABEL=" & label & " rootfstype=ext4 ro liveimg overlay=LABEL=" & label & " rhgb"},
                     File.ReadAllLines(drive & "syslinux/syslinux.cfg"))

        ' The log is written beside the tool in Tools. Deleting it first makes sure the assertion
        ' reads this run's command line.
        Dim record As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tools/syslinux.log")
        File.Delete(record)
        Run("execSyslinux")
        ' With a temporary path of /tmp/, drive.Substring(0, 2) is "/t", so the last argument
        ' would be /t.
        Assert.Equal("-maf -d " & drive & "syslinux " & drive.Substring(0, 2), File.ReadAllText(record))
        Assert.Empty(messages)
    End Sub

    <Fact>
    Sub PortableminiCopiesPhpBinFilesToPhp()
        Prepare("Portableminifree-win")
        Run("downloadFile")
        Assert.Equal("Win/dir.php.bin", File.ReadAllText(drive & "SelviRex/Win/dir.php.bin"))
        ' Each .php.bin is also copied without the .bin suffix, with identical content.
        Assert.Equal("Win/dir.php.bin", File.ReadAllText(drive & "SelviRex/Win/dir.php"))
    End Sub

    <Fact>
    Sub DownloadStopsWhenAFileCantBeHad()
        Prepare("Lightfree-lin")
        Run("downloadFile")
        Assert.Equal({"Downloading is disrupted. Please, trye again."}, messages)
        ' stopWatch names the step that failed.
        Assert.Equal("download", Member("stopWatch").GetValue(form))
    End Sub

    <Fact>
    Sub SyslinuxStepsSaySoWhenTheyFail()
        Prepare("Lightfree-win")
        ' This drive folder has had no download, so it has no syslinux.cfg and the step fails.
        Run("changeSyslinux")
        Assert.Equal({"REVIVE can't be inititalized. Please, try again."}, messages)
        Assert.Equal("syslinux", Member("stopWatch").GetValue(form))

        Prepare("Lightfree-win")
        ' stopWatch is cleared so the later assertion proves execSyslinux set it again.
        Member("stopWatch").SetValue(form, "")
        Dim tool As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tools/syslinux.exe")
        ' Moving the tool away makes its launch fail. Finally puts it back even if the step
        ' throws, so later tests still find it.
        File.Move(tool, tool & ".away")
        Try
            Run("execSyslinux")
        Finally
            File.Move(tool & ".away", tool)
        End Try
        Assert.Equal({"REVIVE can't be inititalized. Please, try again."}, messages)
        Assert.Equal("syslinux", Member("stopWatch").GetValue(form))
    End Sub

    <Fact>
    Sub StopClickEndsTheDownload()
        Prepare("Lightfree-win")
        ' This gives the state of a running download: a listed, selected drive and createB
        ' captioned Stop.
        form.driveCombo.Items.Add(drive & " (1M)")
        form.driveCombo.SelectedIndex = 0
        form.createB.Text = "Stop"
        ' A 1 ms timer clicks Stop once downloadFile pumps messages. It stops itself first, so it
        ' fires only once.
        Dim stopper As New Timer With {.Interval = 1}
        AddHandler stopper.Tick, Sub()
                                     stopper.Stop()
                                     form.createB.PerformClick()
                                 End Sub
        stopper.Start()
        Run("downloadFile")
        Assert.Contains("Process is disrupted by user's request.", form.descriptionText.Text)
        Assert.Equal("Create REVIVE", form.createB.Text)
        ' GPL is missing, showing the download ended before reaching that file.
        Assert.False(File.Exists(drive & "GPL"))
    End Sub

    <Fact>
    Sub BuyOpensBuyerForm()
        form.buyB.PerformClick()
        ' Exactly one buyerForm must be open after the click.
        Assert.Single(Application.OpenForms.OfType(Of buyerForm))
    End Sub
End Class
