Imports System.Windows.Forms
Imports CoHLCD
Imports Xunit

' One test a job, through Form1 as the program runs it.
Public Class JobTests
    Inherits LcdTest

    <Fact>
    Public Sub Start_ShowsTheSplash_StartsTheScanner_ThenHidesTheSplash()
        ' An empty game state means no hero, so only the splash is drawn and pixel (80,20) is
        ' still light.
        Start()
        Assert.True(form.Visible)
        Assert.False(Dark(80, 20))
        ' Team on and Broadcast off are what an empty registry gives, since the base constructor
        ' deletes the CoHLCD key before each test.
        Assert.True(form.scanner.TeamChannel)
        Assert.False(form.scanner.BroadcastChannel)
        ' Six seconds outlasts the splash timer; after it Form1 hides, leaving the tray icon and
        ' the eventLooper timer.
        Pump(6000)
        Assert.False(form.Visible)
        Assert.True(form.eventLooper.Enabled)
        Assert.True(form.NotifyIcon1.Visible)
    End Sub

    <Fact>
    Public Sub Settings_SavedValuesComeBackInANewForm1()
        Start()
        EndSplash()
        form.mnuBroadcast.PerformClick()
        form.mnuChatHPEnd.PerformClick()
        ' Button 2 inverts the display; after the restart this shows as a pixelWhite of 255.
        Press(2)
        G1Enable = True
        G1Channel = "Hunters"
        G1Short = "Hu"
        form.SaveSettings()
        form.Close()
        ' A fresh Form1 loads everything back from the registry, and G1Channel reaches the scanner
        ' as Global1Channel.
        Start()
        Assert.True(form.scanner.BroadcastChannel)
        Assert.False(CBool(Field("dispChatHPEnd")))
        Assert.Equal(255, CInt(pixelWhite))
        Assert.Equal("Hunters", form.scanner.Global1Channel)
        Assert.Equal("Hu", G1Short)
        ' A value that can't be read is shown in a message box, and the program closes.
        form.Close()
        ' LineOneType is stored as a number (the Button8 test reads back 2), so this text value
        ' makes loading fail.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\CoHLCD").SetValue("LineOneType", "chat")
        Dim shown As New List(Of Form)
        ' The error box is modal and would hold Start, so this timer ticks inside the box's
        ' message loop, closes every form titled CoHLCD and keeps them for the check.
        Dim dismiss As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler dismiss.Tick, Sub()
                                     shown.AddRange(Application.OpenForms.Cast(Of Form).Where(Function(f) f.Text = "CoHLCD").ToList())
                                     shown.ForEach(Sub(f) f.Close())
                                 End Sub
        Start()
        dismiss.Dispose()
        Assert.NotEmpty(shown)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub HeroLoginChatAndLogout_ReachTheChatRows()
        Start(Hero)
        Assert.Equal("Positron logged in", Chat(3))
        Assert.Equal(2, Field("currentDisplay"))
        ' Only appended lines count as new chat, because the first poll skipped what the file
        ' held; Broadcast is off, so only Bob's line arrives and pushes the login line up to row
        ' 2.
        Game("[Team] Bob: hi" & vbLf & "[Broadcast] Ann: selling")
        Assert.Equal("Tm", Tag(3))
        Assert.Equal("Bob: hi", Chat(3))
        Assert.Equal("Positron logged in", Chat(2))
        ' An empty Name makes the next poll raise the logout event.
        IO.File.WriteAllText(GameFile, "Name=")
        Pump(700)
        Assert.Equal("Positron logged out", Chat(3))
        Assert.Equal(1, Field("currentDisplay"))
    End Sub

    <Fact>
    Public Sub Button1_StepsTheStyles_SkippingDisabledOnes()
        Start(Hero)
        EndSplash()
        Dim styles As New List(Of Integer)
        For i As Integer = 1 To 5
            Press(1)
            styles.Add(Field("displayStyle"))
        Next
        Assert.Equal({2, 3, 4, 5, 1}, styles)
        ' With these two flags off, one press from style 1 lands on 4, so these flags are the ones
        ' that enable styles 2 and 3.
        SetField("dispChatHPEnd", False)
        SetField("dispChatInfX2L", False)
        Press(1)
        Assert.Equal(4, Field("displayStyle"))
    End Sub

    <Fact>
    Public Sub Button2_InvertsTheFrame_OnTheSplashAndTheGamePanel()
        Start()
        EndSplash()
        Assert.False(Dark(80, 20))
        Press(2)
        Assert.True(Dark(80, 20))
        ' With a hero on, the game panel is drawn with light at (80,5) and dark at (80,20) under
        ' the inversion; the second press flips both.
        Game(Hero)
        Assert.False(Dark(80, 5))
        Assert.True(Dark(80, 20))
        Press(2)
        Assert.True(Dark(80, 5))
        Assert.False(Dark(80, 20))
    End Sub

    <Fact>
    Public Sub Apply_ConfirmsThenSavesAndRestartsTheScanner()
        Start(Hero)
        EndSplash()
        form.mnuBroadcast.PerformClick()
        ' Button 4 first asks for confirmation (display 3); button 8 backs out to display 2 and
        ' nothing reaches the registry.
        Press(4)
        Assert.Equal(3, Field("currentDisplay"))
        Press(8)
        Assert.Equal(2, Field("currentDisplay"))
        Assert.Null(Saved("BroadcastChannel"))
        Dim before = form.scanner
        Press(4)
        ' The second press of 4 confirms: the setting is saved as the string "True" and a new
        ' scanner is built with it.
        Press(4)
        Assert.Equal(2, Field("currentDisplay"))
        Assert.Equal("True", Saved("BroadcastChannel"))
        Assert.NotSame(before, form.scanner)
        Assert.True(form.scanner.BroadcastChannel)
    End Sub

    <Fact>
    Public Sub Button8_SavesTheSettingsAndCloses()
        Start(Hero)
        EndSplash()
        Press(1)
        ' One press moves the style from 1 to 2, and button 8 saves that before closing.
        Press(8)
        Assert.True(form.IsDisposed)
        Assert.Equal(2, Saved("LineOneType"))
    End Sub

    <Fact>
    Public Sub Ding_ShowsForSixteenTicks_OnlyWhenDingDisplayIsOn()
        Start(Hero)
        EndSplash()
        Assert.True(Dark(80, 5))
        ' This line comes after the Hero lines, so the poll applies 13 last and the level rises,
        ' bringing up the ding frame.
        Game("RealSecurityLevel=13")
        Assert.False(Dark(80, 5))
        Pump(2000)
        Assert.True(Dark(80, 5))
        ' With ding display toggled off, a new level leaves the panel as it is, but lastLevel
        ' still follows.
        form.mnuDing.PerformClick()
        Game("RealSecurityLevel=14")
        Assert.True(Dark(80, 5))
        Assert.Equal(14, Field("lastLevel"))
    End Sub

    <Fact>
    Public Sub TrayMenus_ToggleAndTheCheckMarksFollow()
        Start()
        form.mnuBroadcast.PerformClick()
        form.mnuHPEndNumbers.PerformClick()
        Assert.True(form.scanner.BroadcastChannel)
        Assert.True(CBool(Field("dispHPEndNumbers")))
        ' The checks are read after the menu is shown, where they must mirror the toggled state;
        ' Team is checked by default.
        form.ContextMenuStrip1.Show(0, 0)
        Assert.True(form.mnuBroadcast.Checked)
        Assert.True(form.mnuHPEndNumbers.Checked)
        Assert.True(form.mnuTeam.Checked)
        form.ContextMenuStrip1.Close()
    End Sub

    <Fact>
    Public Sub GlobalChatSetting_OKStoresTheValuesThatTheChatTagUses()
        Start()
        form.mnuGlobalSettings.PerformClick()
        Dim dialog = Application.OpenForms.OfType(Of GlobalChatSetting).Single()
        dialog.chkG1Enable.Checked = True
        dialog.txtG1Channel.Text = "Hunters"
        dialog.txtG1Short.Text = "Hu"
        ' OK copies the controls into the Module1 fields, which the chat tag lookup then uses for
        ' [Hunters].
        dialog.btnOK.PerformClick()
        Assert.True(dialog.IsDisposed)
        Assert.True(G1Enable)
        Say("[Hunters] Bob: hi")
        Assert.Equal("Hu", Tag(3))
        form.mnuGlobalSettings.PerformClick()
        dialog = Application.OpenForms.OfType(Of GlobalChatSetting).Single()
        Assert.Equal("Hunters", dialog.txtG1Channel.Text)
        dialog.txtG1Channel.Text = "Other"
        dialog.btnCancel.PerformClick()
        Assert.Equal("Hunters", G1Channel)
    End Sub

    <Fact>
    Public Sub About_ShowsTheNameAndVersion()
        Start()
        form.mnuAbout.PerformClick()
        Dim box = Application.OpenForms.OfType(Of About).Single()
        Assert.Contains("CoHLCD v1.8", box.lblAbout.Text)
        box.btnOK.PerformClick()
        Assert.True(box.IsDisposed)
        ' Reopening after OK gives exactly one About, so the closed box is not left open.
        form.mnuAbout.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of About))
        Application.OpenForms.OfType(Of About).Single().Close()
    End Sub

End Class
