' Drives a 160x43 monochrome LCD from a game-data scanner, showing character stats and recent
' chat, with the LCD's soft buttons and a tray menu as controls. On load the form reads settings
' from HKLM\SOFTWARE\CoHLCD, opens the LCD, shows a splash image, configures the scanner's
' channels and starts it. The splashKiller timer then hides the form and hands over to
' eventLooper. Scanner events feed a four-slot chat buffer. On each eventLooper tick the soft
' buttons are read and the mode, style or colours updated, then a frame is drawn: createArea
' paints bmpChat through gfxChat, and the send*ToLCD functions threshold an image into bmp.pixels
' and push it to the device. Settings go back to the registry on exit, or when confirm mode
' reloads the scanner.
Imports System.Drawing.Drawing2D
Imports lgLCDNETWrapper
Imports System.Runtime.InteropServices
Imports CityOfHeroes
Imports CityOfHeroes.Scanner

Public Class Form1

    Public Const LGLCD_BMP_FORMAT_160x43x1 As Integer = 1  ' Monochrome bitmap format
    Public Const LGLCD_BMP_WIDTH As Integer = 160
    Public Const LGLCD_BMP_HEIGHT As Integer = 43
    ''' <summary>
    ''' Pixels per frame, 160 * 43 = 6880, one byte each. ReDim with this value gives indices 0 to
    ''' 6880, while the pixel loops write indices 0 to 6879.
    ''' </summary>
    Public Const LGLCD_SIZE As Integer = LGLCD_BMP_WIDTH * LGLCD_BMP_HEIGHT

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to it; assigning a new CohScanner to
    ''' this field, as eventLooper does, moves those handlers to the new instance.
    ''' </summary>
    Public WithEvents scanner As CohScanner

    ''' <summary>
    ''' Embedded images read pixel by pixel over the full 160x43 area by the send*ToLCD functions;
    ''' bmpDuck is instead drawn into bmpChat by createArea.
    ''' </summary>
    Private bmpSplash As Bitmap = New Bitmap(GetType(Form1).Assembly.GetManifestResourceStream("CoHLCD.cohlcd_wh.gif"))
    Private bmpDing As Bitmap = New Bitmap(GetType(Form1).Assembly.GetManifestResourceStream("CoHLCD.cohlcd_ding.gif"))
    Private bmpConfirm As Bitmap = New Bitmap(GetType(Form1).Assembly.GetManifestResourceStream("CoHLCD.cohlcd_confirm.gif"))
    Private bmpWait As Bitmap = New Bitmap(GetType(Form1).Assembly.GetManifestResourceStream("CoHLCD.cohlcd_wait.gif"))
    Private bmpDuck As Bitmap = New Bitmap(GetType(Form1).Assembly.GetManifestResourceStream("CoHLCD.tiny_duck.gif"))
    ''' <summary>
    ''' Frame sent to the LCD: one byte per pixel in row-major order, index x + y * 160, passed to
    ''' DisplayBitmap by its first element.
    ''' </summary>
    Private bmp As lgLcdBitmap160x43x1
    Private modValue As Integer
    Private LCD As lgLcdClassLibrary.LCDInterface = New lgLcdClassLibrary.LCDInterface
    ''' <summary>
    ''' Counts splashKiller ticks; the form hides once it passes 4.
    ''' </summary>
    Private splashCounter As Integer
    ''' <summary>
    ''' Off-screen canvas that createArea draws into and sendChatToLCD samples; gfxChat is also the
    ''' surface used for every text measurement.
    ''' </summary>
    Private bmpChat As Bitmap
    Private gfxChat As Graphics
    Dim regKey As Microsoft.Win32.RegistryKey
    Dim regSubKey As Microsoft.Win32.RegistryKey

    ''' <summary>
    ''' User toggles loaded from the registry. The three dispChat* flags decide which styles soft
    ''' button 1 can reach, and dispHPEndNumbers picks numeric HP/End over bars.
    ''' </summary>
    Private dingDisplay As Boolean
    Private dispChatHPEnd As Boolean
    Private dispChatInfX2L As Boolean
    Private dispChatX2LDebt As Boolean
    Private dispHPEndNumbers As Boolean
    ''' <summary>
    ''' Panel layout: 1 = four chat lines; 2 = HP/End strip plus three lines; 3 = Inf and X2L strip
    ''' plus three lines; 4 = X2L and Debt strip plus three lines; any other value = full stats
    ''' panel without chat.
    ''' </summary>
    Private displayStyle As Integer
    ''' <summary>
    ''' Screen mode: 1 = splash (set at start and on logout), 2 = game panel (set on login), 3 =
    ''' save-and-restart confirm screen.
    ''' </summary>
    Private currentDisplay As Integer
    ''' <summary>
    ''' Ticks for which the level-up image has been shown. After it passes 15, lastLevel catches up
    ''' and the panel returns.
    ''' </summary>
    Private dingCounter As Integer
    ''' <summary>
    ''' Four-slot chat buffer, index 3 newest; ChatChannel holds the short tag drawn beside each
    ''' slot, or two spaces for a continuation line.
    ''' </summary>
    Private Chat() As String
    Private ChatChannel() As String
    ''' <summary>
    ''' Row pitch in pixels. Slot i is drawn at y = (i + 1) * 8 + 3, so slots 0 to 3 land at y = 11,
    ''' 19, 27, 35.
    ''' </summary>
    Private stringHeight As Integer
    Private currentHP As Integer
    Private currentEnd As Integer
    Private fullHP As Integer
    Private fullEnd As Integer
    Private percentHP As Integer
    Private percentEnd As Integer
    ''' <summary>
    ''' Security level seen on the last normally drawn frame; a one-level rise over it triggers the
    ''' ding image.
    ''' </summary>
    Private lastLevel As Integer
    Private thisLevel As Integer
    Private nextLevel As Integer
    ''' <summary>
    ''' Unsigned copies of the levels, passed to ExperienceTable.GetExpNeededForLevel.
    ''' </summary>
    Private thisLevel32 As UInt32
    Private nextLevel32 As UInt32
    Private currentXP As UInt32
    Private xpThisLevel As UInt32
    Private xpNextLevel As UInt32
    Private displayX2L As String
    Private panelTitle As String
    Private clockSize As SizeF
    Private endSize As SizeF
    Private hpSize As SizeF

    Dim MyFont As Font = New Font("04b03", 8, FontStyle.Regular, GraphicsUnit.Pixel)

    Public Structure lgLcdBitmapHeader
        Public Format As Integer
    End Structure

    Public Structure lgLcdBitmap160x43x1
        Public hdr As lgLcdBitmapHeader
        Public pixels() As Byte
    End Structure

    Private mAboutForm As About
    ''' <summary>
    ''' Button mask from the previous tick. Actions fire only when the mask changes to a value, so a
    ''' held button acts once.
    ''' </summary>
    Dim lastButton As Integer

    ' Original Subs
    Private Function getScannerDefaults()
        ' Opens (or creates) the settings key and copies the stored channel flags into the
        ' scanner. Defaults turn on only Supergroup, Team and Tell. The scanner must already
        ' exist, and this runs before scanner.Start in both Load and the confirm-mode restart.
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
        regSubKey = regKey.CreateSubKey("CoHLCD")
        With regSubKey
            scanner.BroadcastChannel = .GetValue("BroadcastChannel", False)
            scanner.RequestChannel = .GetValue("RequestChannel", False)
            scanner.SupergroupChannel = .GetValue("SupergroupChannel", True)
            scanner.TeamChannel = .GetValue("TeamChannel", True)
            scanner.FriendsChannel = .GetValue("FriendsChannel", False)
            scanner.LocalChannel = .GetValue("LocalChannel", False)
            scanner.EmotesChannel = .GetValue("EmotesChannel", False)
            scanner.NpcDialogChannel = .GetValue("NPCChannel", False)
            scanner.PrivateMessagesChannel = .GetValue("TellChannel", True)
            scanner.CoalitionChannel = .GetValue("CoalitionChannel", False)
            G1Channel = .GetValue("Global1Channel", "")
            G1Enable = .GetValue("Global1Enable", False)
            G1Short = .GetValue("Global1Short", "G1")
            ' A global channel name reaches the scanner only when enabled and non-empty; otherwise
            ' it gets an empty string.
            If G1Enable And G1Channel.Length > 0 Then
                scanner.Global1Channel = G1Channel
            Else
                scanner.Global1Channel = ""
            End If
            G2Channel = .GetValue("Global2Channel", "")
            G2Enable = .GetValue("Global2Enable", False)
            G2Short = .GetValue("Global2Short", "G2")
            If G2Enable And G2Channel.Length > 0 Then
                scanner.Global2Channel = G2Channel
            Else
                scanner.Global2Channel = ""
            End If
            .Close()
        End With
        regKey.Close()
        ' Combat, reward, system and pet channels, and globals 3 to 5, are forced off on every
        ' load; none of them is read from or saved to the registry.
        scanner.DamageInflictedChannel = False
        scanner.DamageReceivedChannel = False
        scanner.CombatWarningsChannel = False
        scanner.GeneralCombatChannel = False
        scanner.HealingDeliveredChannel = False
        scanner.HealingReceivedChannel = False
        scanner.RewardsChannel = False
        scanner.NoticesChannel = False
        scanner.ArenaChannel = False
        scanner.ErrorChannel = False
        scanner.HelpChannel = False
        scanner.PetsChannel = False
        scanner.Global3Channel = ""
        scanner.Global4Channel = ""
        scanner.Global5Channel = ""
        Return 1
    End Function

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' eventLooper runs only between the end of the splash phase and ExitApp, which disables it
        ' first. So settings are saved here only for a close that did not come through ExitApp,
        ' and the Me.Close inside ExitApp does not call ExitApp again.
        If eventLooper.Enabled = True Then
            ExitApp()
        End If
        scanner.Stop()
        ' Hides the tray icon and releases the LCD on every close path.
        NotifyIcon1.Visible = False
        LCD.Close()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failure here, including no write access to HKLM\SOFTWARE, skips everything after it,
        ' so the LCD and the scanner may never start. The error is shown and the application closes.
        Try
            ' The scanner is created first because getScannerDefaults and the event handlers below
            ' dereference it.
            scanner = New CohScanner
            splashCounter = 0
            ' Starts the splash countdown; eventLooper stays off until splashKiller_Tick enables
            ' it.
            splashKiller.Enabled = 1
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            regSubKey = regKey.CreateSubKey("CoHLCD")
            With regSubKey
                ' pixelWhite and pixelBlack are the raw byte values written for light and dark
                ' pixels; soft button 2 swaps them.
                pixelWhite = .GetValue("ValueOfWhite", 0)
                pixelBlack = .GetValue("ValueOfBlack", 255)
                displayStyle = .GetValue("LineOneType", 1)
                ' SaveSettings writes Booleans through SetValue as strings such as True; assigning
                ' the returned object to a Boolean field converts it back, and the numeric
                ' defaults 1 and 0 become True and False.
                dingDisplay = .GetValue("DingDisplay", 1)
                ' Start in splash mode until the scanner reports a login.
                currentDisplay = 1
                dispChatHPEnd = .GetValue("dispChatHPEnd", 1)
                dispChatInfX2L = .GetValue("dispChatInfX2L", 1)
                dispChatX2LDebt = .GetValue("dispChatX2LDebt", 1)
                dispHPEndNumbers = .GetValue("dispHPEndNumbers", 0)
                .Close()
            End With
            regKey.Close()
            stringHeight = 8
            ' ReDim(3) gives indices 0 to 3, the four slots cycleChats and createArea expect.
            ReDim Chat(3)
            ReDim ChatChannel(3)
            Chat(0) = ""
            Chat(1) = ""
            Chat(2) = ""
            Chat(3) = ""
            ChatChannel(0) = ""
            ChatChannel(1) = ""
            ChatChannel(2) = ""
            ChatChannel(3) = ""

            ' Canvas matches the LCD size exactly, so sendChatToLCD can sample every pixel one to
            ' one; gfxChat stays open for the life of the form.
            bmpChat = New Bitmap(LGLCD_BMP_WIDTH, LGLCD_BMP_HEIGHT, CreateGraphics)
            gfxChat = Graphics.FromImage(bmpChat)

            dingCounter = 0
            lastButton = 0
            ' The LCD connection must be open before any DisplayBitmap call, including the splash
            ' push that follows.
            LCD.Open("CoHLCD v1.7 by Jordan Sample", True)
            bmp.hdr.Format = LGLCD_BMP_FORMAT_160x43x1
            ' Allocates the frame buffer that sendSplashToLCD fills in place.
            ReDim bmp.pixels(LGLCD_SIZE)
            sendSplashToLCD()
            LCD.DisplayBitmap(bmp.pixels(0), LGLCD_PRIORITY_NORMAL)

            ' Same order as the confirm-mode restart: initialise ChatMessage, load channel
            ' settings, then start scanning.
            ChatMessage.Initialize()
            getScannerDefaults()
            scanner.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ExitApp()
    End Sub

    Private Sub mnuBroadcast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBroadcast.Click
        toggleBc()
    End Sub

    Private Sub mnuEmotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEmotes.Click
        toggleEm()
    End Sub

    Private Sub mnuFriends_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFriends.Click
        toggleFr()
    End Sub

    Private Sub mnuLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLocal.Click
        toggleLo()
    End Sub

    Private Sub mnuNPCDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNPCDialog.Click
        toggleNP()
    End Sub

    Private Sub mnuPrivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrivate.Click
        togglePM()
    End Sub

    Private Sub mnuRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRequest.Click
        toggleRq()
    End Sub

    Private Sub mnuSupergroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSupergroup.Click
        toggleSg()
    End Sub

    Private Sub mnuTeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeam.Click
        toggleTm()
    End Sub

    Private Sub mnuCoalition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCoalition.Click
        toggleCo()
    End Sub

    Private Sub mnuGlobalSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGlobalSettings.Click
        GlobalChatSetting.Show()
    End Sub

    Private Sub mnuDing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDing.Click
        dingDisplay = Not dingDisplay
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        About.Show()
    End Sub

    Private Sub mnuChatHPEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChatHPEnd.Click
        toggleChatHPEnd()
    End Sub

    Private Sub mnuChatInfX2L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChatInfX2L.Click
        toggleChatInfX2L()
    End Sub

    Private Sub mnuChatX2LDebt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChatX2LDebt.Click
        toggleChatX2LDebt()
    End Sub

    Private Sub mnuHPEndNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHPEndNumbers.Click
        toggleHPEndNumbers()
    End Sub

    ''' <summary>
    ''' Refreshes every check mark from live state each time the menu opens, because soft buttons
    ''' and toggles change that state without touching the menu items.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        mnuBroadcast.Checked = scanner.BroadcastChannel
        mnuRequest.Checked = scanner.RequestChannel
        mnuSupergroup.Checked = scanner.SupergroupChannel
        mnuTeam.Checked = scanner.TeamChannel
        mnuFriends.Checked = scanner.FriendsChannel
        mnuNPCDialog.Checked = scanner.NpcDialogChannel
        mnuLocal.Checked = scanner.LocalChannel
        mnuEmotes.Checked = scanner.EmotesChannel
        mnuPrivate.Checked = scanner.PrivateMessagesChannel
        mnuCoalition.Checked = scanner.CoalitionChannel
        mnuDing.Checked = dingDisplay
        mnuChatHPEnd.Checked = dispChatHPEnd
        mnuChatInfX2L.Checked = dispChatInfX2L
        mnuChatX2LDebt.Checked = dispChatX2LDebt
        mnuHPEndNumbers.Checked = dispHPEndNumbers

    End Sub

    Function SaveSettings() As Integer
        ' Saves any runtime changes in memory to harddrive
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
        ' Writes back every value Load and getScannerDefaults read, under the same names.
        ' NPCChannel and TellChannel hold NpcDialogChannel and PrivateMessagesChannel.
        regSubKey = regKey.CreateSubKey("CoHLCD")
        With regSubKey
            .SetValue("BroadcastChannel", scanner.BroadcastChannel)
            .SetValue("RequestChannel", scanner.RequestChannel)
            .SetValue("SupergroupChannel", scanner.SupergroupChannel)
            .SetValue("TeamChannel", scanner.TeamChannel)
            .SetValue("FriendsChannel", scanner.FriendsChannel)
            .SetValue("LocalChannel", scanner.LocalChannel)
            .SetValue("EmotesChannel", scanner.EmotesChannel)
            .SetValue("NPCChannel", scanner.NpcDialogChannel)
            .SetValue("TellChannel", scanner.PrivateMessagesChannel)
            .SetValue("CoalitionChannel", scanner.CoalitionChannel)
            .SetValue("Global1Channel", G1Channel)
            .SetValue("Global2Channel", G2Channel)
            .SetValue("Global1Short", G1Short)
            .SetValue("Global2Short", G2Short)
            .SetValue("Global1Enable", G1Enable)
            .SetValue("Global2Enable", G2Enable)
            .SetValue("ValueOfWhite", pixelWhite)
            .SetValue("ValueOfBlack", pixelBlack)
            .SetValue("LineOneType", displayStyle)
            .SetValue("DingDisplay", dingDisplay)
            .SetValue("dispChatHPEnd", dispChatHPEnd)
            .SetValue("dispChatInfX2L", dispChatInfX2L)
            .SetValue("dispChatX2LDebt", dispChatX2LDebt)
            .SetValue("dispHPEndNumbers", dispHPEndNumbers)
            .Close()
        End With
        regKey.Close()
        Return 1
    End Function

    Function ExitApp() As Integer
        ' Saves the settings and closes the application.
        Try
            ' Timers stop first so no tick draws to the LCD after it is closed, and so FormClosing
            ' sees eventLooper off and skips calling ExitApp again.
            eventLooper.Enabled = 0
            splashKiller.Enabled = 0
            ' A failed save is shown, and the application still closes.
            Try
                SaveSettings()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            NotifyIcon1.Visible = 0
            LCD.Close()
            ' Any error after the save is swallowed by the outer Try, so ExitApp always returns 1.
            Me.Close()
        Catch ex As Exception
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Each toggle flips one flag in place and returns 1. Channel toggles act on the running
    ''' scanner at once; nothing reaches the registry until SaveSettings.
    ''' </summary>
    Function toggleBc()
        scanner.BroadcastChannel = Not (scanner.BroadcastChannel)
        Return 1
    End Function

    Function toggleRq()
        scanner.RequestChannel = Not (scanner.RequestChannel)
        Return 1
    End Function

    Function toggleSg()
        scanner.SupergroupChannel = Not (scanner.SupergroupChannel)
        Return 1
    End Function

    Function toggleTm()
        scanner.TeamChannel = Not (scanner.TeamChannel)
        Return 1
    End Function

    Function toggleFr()
        scanner.FriendsChannel = Not (scanner.FriendsChannel)
        Return 1
    End Function

    Function toggleLo()
        scanner.LocalChannel = Not (scanner.LocalChannel)
        Return 1
    End Function

    Function toggleEm()
        scanner.EmotesChannel = Not (scanner.EmotesChannel)
        Return 1
    End Function

    Function toggleNP()
        scanner.NpcDialogChannel = Not (scanner.NpcDialogChannel)
        Return 1
    End Function

    Function togglePM()
        scanner.PrivateMessagesChannel = Not (scanner.PrivateMessagesChannel)
        Return 1
    End Function

    Function toggleCo()
        scanner.CoalitionChannel = Not (scanner.CoalitionChannel)
        Return 1
    End Function

    ''' <summary>
    ''' These display toggles change only what createArea draws and which styles soft button 1 can
    ''' reach.
    ''' </summary>
    Function toggleChatHPEnd()
        dispChatHPEnd = Not dispChatHPEnd
        Return 1
    End Function

    Function toggleChatInfX2L()
        dispChatInfX2L = Not dispChatInfX2L
        Return 1
    End Function

    Function toggleChatX2LDebt()
        dispChatX2LDebt = Not dispChatX2LDebt
        Return 1
    End Function

    Function toggleHPEndNumbers()
        dispHPEndNumbers = Not dispHPEndNumbers
        Return 1
    End Function

    ''' <summary>
    ''' Returns how many leading characters of sourceText measure narrower than targetWidth pixels.
    ''' A string already narrower returns its full length; otherwise prefixes grow one character at
    ''' a time until one reaches the width, and the count before it is returned. Example with target
    ''' 148: if 30 characters measure 146 and 31 measure 149, the loop stops at 31 and returns 30.
    ''' </summary>
    Function findTrunc(ByVal sourceText As String, ByVal targetWidth As Integer, ByVal usingFont As Font)
        Dim linePointer As Integer = 1
        Dim sizeOfString As Integer = CInt(gfxChat.MeasureString(sourceText, usingFont).Width)

        If sizeOfString < targetWidth Then
            Return sourceText.Length
        Else
            sizeOfString = CInt(gfxChat.MeasureString(sourceText.Substring(0, linePointer), usingFont).Width)
            Do While sizeOfString < targetWidth
                linePointer = linePointer + 1
                sizeOfString = CInt(gfxChat.MeasureString(sourceText.Substring(0, linePointer), usingFont).Width)
            Loop
            Return linePointer - 1
        End If
    End Function

    Function sendSplashToLCD()
        ' Thresholds the splash image into the shared frame buffer and pushes it. Only the blue
        ' component is tested: above 128 becomes pixelWhite, anything else pixelBlack. Pixel (5,
        ' 2) lands at index 5 + 2 * 160 = 325. Any error is swallowed and no frame is sent.
        Try
            bmp.hdr.Format = LGLCD_BMP_FORMAT_160x43x1
            Dim pixelCheck As Color
            Dim widthCtr As Integer
            Dim heightCtr As Integer

            For widthCtr = 0 To LGLCD_BMP_WIDTH - 1
                For heightCtr = 0 To LGLCD_BMP_HEIGHT - 1
                    pixelCheck = bmpSplash.GetPixel(widthCtr, heightCtr)
                    If pixelCheck.B > 128 Then
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelWhite
                    Else
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelBlack
                    End If
                Next
            Next
            LCD.DisplayBitmap(bmp.pixels(0), LGLCD_PRIORITY_NORMAL)
        Catch ex As Exception
        End Try
        Return 1
    End Function

    Function sendDingToLCD()
        ' Reallocates a zeroed buffer before filling it, unlike the splash, confirm and wait
        ' versions, which overwrite the existing one in place.
        ReDim bmp.pixels(LGLCD_SIZE)
        Try
            bmp.hdr.Format = LGLCD_BMP_FORMAT_160x43x1
            Dim pixelCheck As Color
            Dim widthCtr As Integer
            Dim heightCtr As Integer

            For widthCtr = 0 To LGLCD_BMP_WIDTH - 1
                For heightCtr = 0 To LGLCD_BMP_HEIGHT - 1
                    pixelCheck = bmpDing.GetPixel(widthCtr, heightCtr)
                    If pixelCheck.B > 128 Then
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelWhite
                    Else
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelBlack
                    End If
                Next
            Next
            LCD.DisplayBitmap(bmp.pixels(0), LGLCD_PRIORITY_NORMAL)
        Catch ex As Exception
        End Try
        Return 1
    End Function

    Function createArea()

        Try
            Dim counter As Integer
            ' Builds the whole frame in bmpChat: a black title bar with "name combat/security" and
            ' a clock, then a white body split by a black line at x = 12. Channel tags sit left of
            ' it and chat text starts at x = 14. Any exception, for example hero data not yet
            ' readable, leaves whatever was already drawn.
            panelTitle = scanner.Hero.Name & " " & scanner.Hero.CombatLevel.ToString & "/" & scanner.Hero.SecurityLevel.ToString
            clockSize = gfxChat.MeasureString(Now().ToShortTimeString, MyFont)

            gfxChat.FillRectangle(Brushes.Black, 0, 0, LGLCD_BMP_WIDTH, 10)
            gfxChat.FillRectangle(Brushes.White, 0, 10, LGLCD_BMP_WIDTH, LGLCD_BMP_HEIGHT)
            gfxChat.FillRectangle(Brushes.Black, 12, 0, 1, LGLCD_BMP_HEIGHT)

            gfxChat.DrawString(panelTitle, MyFont, Brushes.White, 1, 1)
            ' A black box sized to the clock covers the title text where the two overlap. For a
            ' clock 30 pixels wide, the box spans x = 129 to 158 and the text starts at x = 131.
            gfxChat.FillRectangle(Brushes.Black, LGLCD_BMP_WIDTH - clockSize.Width - 1, 0, clockSize.Width, 9)
            gfxChat.DrawString(Now().ToShortTimeString, MyFont, Brushes.White, LGLCD_BMP_WIDTH - clockSize.Width + 1, 1)

            If displayStyle = 1 Then
                ' Style 1 shows all four chat slots, at y = 11, 19, 27 and 35.
                For counter = 0 To 3
                    gfxChat.DrawString(ChatChannel(counter), MyFont, Brushes.Black, 0, (((counter + 1) * stringHeight) + 3))
                    gfxChat.DrawString(Chat(counter), MyFont, Brushes.Black, 14, (((counter + 1) * stringHeight) + 3))
                Next
            ElseIf displayStyle = 2 Then
                ' Strip from y = 10 to 18 for stats; chat then shows only slots 1 to 3, so slot 0
                ' is hidden in styles 2 to 4.
                gfxChat.FillRectangle(Brushes.Black, 0, 10, LGLCD_BMP_WIDTH, 9)

                currentHP = CInt(scanner.Hero.CurrHitPoints)
                fullHP = CInt(scanner.Hero.MaxHitPoints)
                currentEnd = CInt(scanner.Hero.CurrEndurance)
                fullEnd = CInt(scanner.Hero.MaxEndurance)
                If Not dispHPEndNumbers Then
                    gfxChat.DrawString("HP", MyFont, Brushes.White, 18, 9)
                    gfxChat.DrawString("End", MyFont, Brushes.White, 131, 11)
                    ' Thin lines mark a 100-pixel track from x = 30, and the bar width is the
                    ' rounded percentage. Example: 750 of 1,000 HP gives percentHP = 75, a
                    ' 75-pixel bar.
                    gfxChat.FillRectangle(Brushes.White, 30, 11, 100, 1)
                    gfxChat.FillRectangle(Brushes.White, 30, 15, 100, 1)
                    ' Bars are skipped when either maximum is zero, which avoids dividing by zero
                    ' before the hero's values are read.
                    If fullHP > 0 And fullEnd > 0 Then
                        percentHP = CInt((currentHP / fullHP) * 100)
                        percentEnd = CInt((currentEnd / fullEnd) * 100)
                        gfxChat.FillRectangle(Brushes.White, 30, 10, percentHP, 3)
                        gfxChat.FillRectangle(Brushes.White, 30, 14, percentEnd, 3)
                    End If
                Else
                    gfxChat.DrawString("HP:", MyFont, Brushes.White, 1, 11)
                    gfxChat.DrawString("End:", MyFont, Brushes.White, 106, 11)
                    ' Numbers are right-aligned: HP ends near x = 80 and End near the right edge.
                    ' Example: if "750/1,000" measures 36 pixels, it is drawn from x = 45.
                    hpSize = gfxChat.MeasureString(currentHP.ToString("N0") & "/" & fullHP.ToString("N0"), MyFont)
                    endSize = gfxChat.MeasureString(currentEnd.ToString("N0") & "/" & fullEnd.ToString("N0"), MyFont)
                    gfxChat.DrawString(currentHP.ToString("N0") & "/" & fullHP.ToString("N0"), MyFont, Brushes.White, 80 - hpSize.Width + 1, 11)
                    gfxChat.DrawString(currentEnd.ToString("N0") & "/" & fullEnd.ToString("N0"), MyFont, Brushes.White, LGLCD_BMP_WIDTH - endSize.Width + 1, 11)
                    gfxChat.FillRectangle(Brushes.White, 2, 9, 156, 1)
                End If
                For counter = 1 To 3
                    gfxChat.DrawString(ChatChannel(counter), MyFont, Brushes.Black, 0, (((counter + 1) * stringHeight) + 3))
                    gfxChat.DrawString(Chat(counter), MyFont, Brushes.Black, 14, (((counter + 1) * stringHeight) + 3))
                Next
            ElseIf displayStyle = 3 Then
                gfxChat.FillRectangle(Brushes.Black, 0, 10, LGLCD_BMP_WIDTH, 9)
                thisLevel = scanner.Hero.RealSecurityLevel
                thisLevel32 = scanner.Hero.RealSecurityLevel
                nextLevel = thisLevel + 1
                ' At level 50 the next level is also capped at 50, so X2L is measured against
                ' level 50's value.
                If nextLevel > 50 Then nextLevel = 50
                nextLevel32 = nextLevel
                currentXP = scanner.Hero.Experience
                xpThisLevel = ExperienceTable.GetExpNeededForLevel(thisLevel32)
                xpNextLevel = ExperienceTable.GetExpNeededForLevel(nextLevel32)
                gfxChat.DrawString("Inf: " & scanner.Hero.Influence.ToString("N0"), MyFont, Brushes.White, 1, 10)
                ' X2L is the ExperienceTable value for the next level minus current experience.
                ' Example: 10,000 and 9,250 give "750". N0 adds the current culture's group
                ' separators.
                displayX2L = (CInt(xpNextLevel) - CInt(currentXP)).ToString("N0")
                gfxChat.DrawString("X2L: " & displayX2L & " xp", MyFont, Brushes.White, 81, 10)
                For counter = 1 To 3
                    gfxChat.DrawString(ChatChannel(counter), MyFont, Brushes.Black, 0, (((counter + 1) * stringHeight) + 3))
                    gfxChat.DrawString(Chat(counter), MyFont, Brushes.Black, 14, (((counter + 1) * stringHeight) + 3))
                Next
            ElseIf displayStyle = 4 Then
                gfxChat.FillRectangle(Brushes.Black, 0, 10, LGLCD_BMP_WIDTH, 9)
                thisLevel = scanner.Hero.RealSecurityLevel
                thisLevel32 = scanner.Hero.RealSecurityLevel
                nextLevel = thisLevel + 1
                If nextLevel > 50 Then nextLevel = 50
                nextLevel32 = nextLevel
                currentXP = scanner.Hero.Experience
                xpThisLevel = ExperienceTable.GetExpNeededForLevel(thisLevel32)
                xpNextLevel = ExperienceTable.GetExpNeededForLevel(nextLevel32)
                displayX2L = (CInt(xpNextLevel) - CInt(currentXP)).ToString("N0")
                gfxChat.DrawString("X2L: " & displayX2L & " xp", MyFont, Brushes.White, 1, 10)
                gfxChat.DrawString("Debt: " & scanner.Hero.Debt.ToString("N0") & " xp", MyFont, Brushes.White, 81, 10)
                For counter = 1 To 3
                    gfxChat.DrawString(ChatChannel(counter), MyFont, Brushes.Black, 0, (((counter + 1) * stringHeight) + 3))
                    gfxChat.DrawString(Chat(counter), MyFont, Brushes.Black, 14, (((counter + 1) * stringHeight) + 3))
                Next
            Else
                ' Full stats panel: HP/End strip at the top, then Inf, X2L and Debt labels at x =
                ' 3 and values at x = 30 on rows y = 20, 28 and 36, with the duck image at (138,
                ' 23). No chat is drawn.
                gfxChat.FillRectangle(Brushes.Black, 0, 10, LGLCD_BMP_WIDTH, 9)
                gfxChat.FillRectangle(Brushes.White, 0, 19, LGLCD_BMP_WIDTH, 24)
                currentHP = CInt(scanner.Hero.CurrHitPoints)
                fullHP = CInt(scanner.Hero.MaxHitPoints)
                currentEnd = CInt(scanner.Hero.CurrEndurance)
                fullEnd = CInt(scanner.Hero.MaxEndurance)
                If Not dispHPEndNumbers Then
                    gfxChat.DrawString("HP", MyFont, Brushes.White, 18, 9)
                    gfxChat.DrawString("End", MyFont, Brushes.White, 131, 11)
                    gfxChat.FillRectangle(Brushes.White, 30, 11, 100, 1)
                    gfxChat.FillRectangle(Brushes.White, 30, 15, 100, 1)
                    If fullHP > 0 And fullEnd > 0 Then
                        percentHP = CInt((currentHP / fullHP) * 100)
                        percentEnd = CInt((currentEnd / fullEnd) * 100)
                        gfxChat.FillRectangle(Brushes.White, 30, 10, percentHP, 3)
                        gfxChat.FillRectangle(Brushes.White, 30, 14, percentEnd, 3)
                    End If
                Else
                    gfxChat.DrawString("HP:", MyFont, Brushes.White, 1, 11)
                    gfxChat.DrawString("End:", MyFont, Brushes.White, 106, 11)
                    hpSize = gfxChat.MeasureString(currentHP.ToString("N0") & "/" & fullHP.ToString("N0"), MyFont)
                    endSize = gfxChat.MeasureString(currentEnd.ToString("N0") & "/" & fullEnd.ToString("N0"), MyFont)
                    gfxChat.DrawString(currentHP.ToString("N0") & "/" & fullHP.ToString("N0"), MyFont, Brushes.White, 80 - hpSize.Width + 1, 11)
                    gfxChat.DrawString(currentEnd.ToString("N0") & "/" & fullEnd.ToString("N0"), MyFont, Brushes.White, LGLCD_BMP_WIDTH - endSize.Width + 1, 11)
                    gfxChat.FillRectangle(Brushes.White, 2, 9, 156, 1)
                End If
                gfxChat.DrawString("Inf:", MyFont, Brushes.Black, 3, 20)
                gfxChat.DrawString(scanner.Hero.Influence.ToString("N0"), MyFont, Brushes.Black, 30, 20)
                thisLevel = scanner.Hero.RealSecurityLevel
                thisLevel32 = scanner.Hero.RealSecurityLevel
                nextLevel = thisLevel + 1
                If nextLevel > 50 Then nextLevel = 50
                nextLevel32 = nextLevel
                currentXP = scanner.Hero.Experience
                xpThisLevel = ExperienceTable.GetExpNeededForLevel(thisLevel32)
                xpNextLevel = ExperienceTable.GetExpNeededForLevel(nextLevel32)
                displayX2L = (CInt(xpNextLevel) - CInt(currentXP)).ToString("N0")
                gfxChat.DrawString("X2L:", MyFont, Brushes.Black, 3, 28)
                gfxChat.DrawString(displayX2L & " xp", MyFont, Brushes.Black, 30, 28)
                gfxChat.DrawString("Debt:", MyFont, Brushes.Black, 3, 36)
                gfxChat.DrawString(scanner.Hero.Debt.ToString("N0") & " xp", MyFont, Brushes.Black, 30, 36)
                gfxChat.DrawImage(bmpDuck, 138, 23)
            End If
        Catch ex As Exception
        End Try
        Return 1
    End Function

    Function sendChatToLCD()
        ' Samples the canvas createArea just drew, using the same blue-channel threshold as the
        ' splash, into a fresh buffer, and pushes it.
        ReDim bmp.pixels(LGLCD_SIZE)
        Try
            bmp.hdr.Format = LGLCD_BMP_FORMAT_160x43x1
            Dim pixelCheck As Color
            Dim widthCtr As Integer
            Dim heightCtr As Integer

            For widthCtr = 0 To LGLCD_BMP_WIDTH - 1
                For heightCtr = 0 To LGLCD_BMP_HEIGHT - 1
                    pixelCheck = bmpChat.GetPixel(widthCtr, heightCtr)
                    If pixelCheck.B > 128 Then
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelWhite
                    Else
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelBlack
                    End If
                Next
            Next
            LCD.DisplayBitmap(bmp.pixels(0), LGLCD_PRIORITY_NORMAL)
        Catch ex As Exception
        End Try
        Return 1
    End Function

    Function sendConfirmToLCD()
        Try
            bmp.hdr.Format = LGLCD_BMP_FORMAT_160x43x1
            Dim pixelCheck As Color
            Dim widthCtr As Integer
            Dim heightCtr As Integer

            For widthCtr = 0 To LGLCD_BMP_WIDTH - 1
                For heightCtr = 0 To LGLCD_BMP_HEIGHT - 1
                    pixelCheck = bmpConfirm.GetPixel(widthCtr, heightCtr)
                    If pixelCheck.B > 128 Then
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelWhite
                    Else
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelBlack
                    End If
                Next
            Next
            LCD.DisplayBitmap(bmp.pixels(0), LGLCD_PRIORITY_NORMAL)
        Catch ex As Exception
        End Try
        Return 1
    End Function

    Function sendWaitToLCD()
        Try
            bmp.hdr.Format = LGLCD_BMP_FORMAT_160x43x1
            Dim pixelCheck As Color
            Dim widthCtr As Integer
            Dim heightCtr As Integer

            For widthCtr = 0 To LGLCD_BMP_WIDTH - 1
                For heightCtr = 0 To LGLCD_BMP_HEIGHT - 1
                    pixelCheck = bmpWait.GetPixel(widthCtr, heightCtr)
                    If pixelCheck.B > 128 Then
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelWhite
                    Else
                        bmp.pixels(widthCtr + (heightCtr * LGLCD_BMP_WIDTH)) = pixelBlack
                    End If
                Next
            Next
            LCD.DisplayBitmap(bmp.pixels(0), LGLCD_PRIORITY_NORMAL)
        Catch ex As Exception
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Shifts slots 0 to 2 up from the slot below, dropping slot 0. Slot 3 keeps its old text until
    ''' the caller overwrites it, so [a, b, c, d] becomes [b, c, d, d].
    ''' </summary>
    Private Function cycleChats()
        Dim counter As Integer

        For counter = 0 To 2
            Chat(counter) = Chat(counter + 1)
            ChatChannel(counter) = ChatChannel(counter + 1)
        Next
        Return 1
    End Function

    Private Sub scanner_OnHeroLogin(ByVal hero As CityOfHeroes.HeroData) Handles scanner.OnHeroLogin
        cycleChats()
        ' A login adds a ">" line, switches to the game panel and clears any pending ding count.
        Chat(3) = String.Format("{0} logged in", hero.Name)
        ChatChannel(3) = ">"
        currentDisplay = 2
        dingCounter = 0
    End Sub

    Private Sub scanner_OnHeroLogout(ByVal hero As CityOfHeroes.HeroData) Handles scanner.OnHeroLogout
        cycleChats()
        Chat(3) = String.Format("{0} logged out", hero.Name)
        ChatChannel(3) = "<"
        ' A logout adds a "<" line and returns to splash mode, which eventLooper redraws each
        ' tick.
        currentDisplay = 1
    End Sub

    Private Sub scanner_OnScanningError(ByVal msg As String) Handles scanner.OnScanningError
    End Sub

    Private Sub scanner_OnChatMessage(ByVal message As CityOfHeroes.ChatMessage) Handles scanner.OnChatMessage

        Try
            Dim startPos As Integer
            Dim truncAt As Integer
            Dim truncTwo As Integer
            Dim truncThree As Integer
            Dim lineWidth As Integer = 148
            Dim longMessage As Boolean = False
            Dim messageChannel = ""
            Dim stringWidth As SizeF

            Dim curStr As String = message.Message
            ' A leading "[" marks a channel name. InStr is 1-based, so for "[Team]Bob: hi"
            ' startPos is 6, messageChannel becomes "Team]" and Substring(6) leaves "Bob: hi". An
            ' empty message makes Substring(0, 1) throw, and the Catch drops it.
            If curStr.Substring(0, 1) = "[" Then
                startPos = InStr(curStr, "]")
                messageChannel = curStr.Substring(1, startPos - 1)
                ' Tags are tried in this order, so a name containing "Team" maps to Tm even if it
                ' also matches a configured global channel. Unmatched names use their first two
                ' characters, "Broadcast]" giving "Br".
                If InStr(messageChannel, "SuperGroup") <> 0 Then
                    messageChannel = "SG"
                ElseIf InStr(messageChannel, "Team") <> 0 Then
                    messageChannel = "Tm"
                ElseIf InStr(messageChannel, "Request") <> 0 Then
                    messageChannel = "Rq"
                ElseIf InStr(messageChannel, "Tell") <> 0 Then
                    messageChannel = "PM"
                ElseIf G1Channel <> "" AndAlso InStr(messageChannel, G1Channel) <> 0 Then
                    messageChannel = G1Short
                ElseIf G2Channel <> "" AndAlso InStr(messageChannel, G2Channel) <> 0 Then
                    messageChannel = G2Short
                Else
                    messageChannel = messageChannel.Substring(0, 2)
                End If
                curStr = curStr.Substring(startPos)
                If curStr.Substring(0, 1) = " " Then
                    curStr = curStr.Substring(1)
                End If
            End If
            stringWidth = gfxChat.MeasureString(curStr, MyFont)
            ' Text is wrapped at 148 pixels per line. Over 444 gives three lines with the last cut
            ' short and "..." added; over 296 gives three full lines; over 148 gives two; anything
            ' else gives one. The buffer cycles once per line used, so a message fills slots from
            ' the bottom up.
            If stringWidth.Width > lineWidth * 3 Then

                cycleChats()
                cycleChats()
                cycleChats()
                truncAt = findTrunc(curStr, lineWidth, MyFont)
                truncTwo = findTrunc(curStr.Substring(truncAt), lineWidth, MyFont)
                truncThree = findTrunc(curStr.Substring(truncAt + truncTwo), lineWidth, MyFont)
                Chat(1) = curStr.Substring(0, truncAt)
                Chat(2) = curStr.Substring(truncAt, truncTwo)
                ' Three characters of the third piece are dropped to make room for the ellipsis: a
                ' 40-character piece keeps 37 plus "...".
                Chat(3) = curStr.Substring(truncAt + truncTwo, truncThree - 3) + "..."
                ChatChannel(1) = messageChannel
                ' Continuation lines get a blank tag so only the first line of a message shows its
                ' channel.
                ChatChannel(2) = "  "
                ChatChannel(3) = "  "

            ElseIf stringWidth.Width <= lineWidth * 3 And stringWidth.Width > lineWidth * 2 Then
                cycleChats()
                cycleChats()
                cycleChats()
                truncAt = findTrunc(curStr, lineWidth, MyFont)
                truncTwo = findTrunc(curStr.Substring(truncAt), lineWidth, MyFont)
                Chat(1) = curStr.Substring(0, truncAt)
                Chat(2) = curStr.Substring(truncAt, truncTwo)
                Chat(3) = curStr.Substring(truncAt + truncTwo)
                ChatChannel(1) = messageChannel
                ChatChannel(2) = "  "
                ChatChannel(3) = "  "
            ElseIf stringWidth.Width <= lineWidth * 2 And stringWidth.Width > lineWidth Then
                cycleChats()
                cycleChats()
                truncAt = findTrunc(curStr, lineWidth, MyFont)
                Chat(2) = curStr.Substring(0, truncAt)
                Chat(3) = curStr.Substring(truncAt)
                ChatChannel(2) = messageChannel
                ChatChannel(3) = "  "
            Else
                cycleChats()
                Chat(3) = curStr
                ChatChannel(3) = messageChannel
            End If
        Catch
        End Try
    End Sub

    Private Sub splashKiller_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles splashKiller.Tick
        ' After the fifth tick the window hides and eventLooper takes over; this timer then
        ' disables itself.
        splashCounter = splashCounter + 1
        If splashCounter > 4 Then
            Me.Hide()
            splashCounter = 0
            eventLooper.Enabled = 1
            splashKiller.Enabled = 0
        End If
    End Sub

    Private Sub eventLooper_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eventLooper.Tick

        Dim buttons As Long

        Try
            ' The button mask is compared against single values 1, 2, 4 and 8, so pressing two
            ' buttons at once matches none of them.
            LCD.ReadSoftButtons(buttons)

            If currentDisplay = 2 Then
                If buttons = 1 And lastButton <> 1 Then
                    ' Advances to the next style and skips any the user has disabled; the skips
                    ' cascade. Example: with HP/End and Inf/X2L off, style 1 moves to 2, then 3,
                    ' then 4. Style 5 is always reachable, and 6 wraps to 1.
                    displayStyle = displayStyle + 1
                    If displayStyle = 2 And dispChatHPEnd = False Then displayStyle = 3
                    If displayStyle = 3 And dispChatInfX2L = False Then displayStyle = 4
                    If displayStyle = 4 And dispChatX2LDebt = False Then displayStyle = 5
                    If displayStyle = 6 Then displayStyle = 1
                    ' Case 2 inverts the display colours
                ElseIf buttons = 2 And lastButton <> 2 Then
                    ' Swaps the byte values used for light and dark pixels. Any pixelBlack other
                    ' than 255 is treated as the inverted state and reset to the 255 one.
                    If pixelBlack = 255 Then
                        pixelBlack = 0
                        pixelWhite = 255
                    Else
                        pixelBlack = 255
                        pixelWhite = 0
                    End If
                    ' Case 4 configures user settings
                ElseIf buttons = 4 And lastButton <> 4 Then
                    currentDisplay = 3
                    ' Case 8 exits app
                ElseIf buttons = 8 And lastButton <> 8 Then
                    ExitApp()
                    ' Return skips the drawing below, which would otherwise write to the LCD
                    ' ExitApp just closed.
                    Return
                End If
            ElseIf currentDisplay = 3 Then
                ' Display is in Confirm Mode
                ' Save settings and show wait
                If buttons = 4 And lastButton <> 4 Then
                    ' Confirm: save first, because getScannerDefaults rereads everything from the
                    ' registry and would otherwise overwrite unsaved toggles and global channel
                    ' values. Then the scanner is replaced, which also rebinds its event handlers,
                    ' and restarted.
                    sendWaitToLCD()
                    SaveSettings()
                    scanner.Stop()
                    scanner = Nothing
                    scanner = New CohScanner
                    ChatMessage.Initialize()
                    getScannerDefaults()
                    scanner.Start()
                    currentDisplay = 2
                ElseIf buttons = 8 And lastButton <> 8 Then
                    ' Button 8 in confirm mode cancels back to the game panel without saving.
                    currentDisplay = 2
                End If
            Else
                If buttons = 2 And lastButton <> 2 Then
                    If pixelBlack = 255 Then
                        pixelBlack = 0
                        pixelWhite = 255
                    Else
                        pixelBlack = 255
                        pixelWhite = 0
                    End If
                    ' Case 8 exits app
                ElseIf buttons = 8 And lastButton <> 8 Then
                    ExitApp()
                    Return
                End If
            End If

            lastButton = buttons

            ' Mode 2 draws the game panel, and the ding image when ding display is on. Mode 3
            ' shows the confirm screen, and any other case shows the splash.
            If currentDisplay = 2 Then
                thisLevel = scanner.Hero.RealSecurityLevel
                ' A ding needs the level to rise by exactly one over a known previous level.
                ' lastLevel starts at 0, so the first frame never dings. While the ding shows,
                ' lastLevel is not updated, so the image repeats each tick. When dingDisplay is
                ' off, the else branch updates lastLevel at once.
                If thisLevel = lastLevel + 1 And lastLevel > 0 And dingDisplay Then
                    sendDingToLCD()
                    dingCounter = dingCounter + 1
                Else
                    createArea()
                    sendChatToLCD()
                    lastLevel = thisLevel
                End If
                ' After 16 ding ticks lastLevel catches up, so the next tick draws the panel
                ' again.
                If dingCounter > 15 Then
                    lastLevel = thisLevel
                    dingCounter = 0
                End If
            ElseIf currentDisplay = 3 Then
                ' Confirm and splash images are redrawn every tick so they pick up colour
                ' inversions.
                sendConfirmToLCD()
            Else
                sendSplashToLCD()
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
