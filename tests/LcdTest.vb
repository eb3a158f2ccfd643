Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports CoHLCD
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs Form1 as the program does, with the registry and the game-state file in a temporary folder.
Public MustInherit Class LcdTest
    Implements IDisposable

    ''' <summary>
    ''' A logged-in hero at level 12 with 20,000 experience; every line ends in vbLf so lines
    ''' appended later start on their own line.
    ''' </summary>
    Protected Const Hero As String = "Name=Positron" & vbLf & "CombatLevel=12" & vbLf & "SecurityLevel=12" & vbLf &
        "RealSecurityLevel=12" & vbLf & "Experience=20000" & vbLf & "CurrHitPoints=750" & vbLf & "MaxHitPoints=1000" & vbLf
    Protected Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "cohlcd-tests")
    Protected Shared ReadOnly GameFile As String = Path.Combine(Folder, "game.txt")
    Protected form As Form1

    ''' <summary>
    ''' Runs once: wipes the folder of an earlier run and points the registry and COH_GAME_STATE
    ''' into it before any Form1 or scanner reads them.
    ''' </summary>
    Shared Sub New()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("COH_GAME_STATE", GameFile)
    End Sub

    Protected Sub New()
        ' Each test starts from default settings and an empty game state; False means no error if
        ' the key is absent.
        Registry.LocalMachine.CreateSubKey("SOFTWARE").DeleteSubKeyTree("CoHLCD", False)
        File.WriteAllText(GameFile, "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Close()
        Pump(50)
    End Sub

    ' Shows a new Form1 with the game-state file holding gameState; the splash is still up.
    Protected Sub Start(Optional ByVal gameState As String = "")
        ' Written before Form1 exists, so the scanner's first poll takes it as the starting state
        ' and replays none of its chat lines.
        File.WriteAllText(GameFile, gameState)
        form = New Form1
        form.Show()
        Pump(50)
    End Sub

    ' Runs the splash's five ticks at once.
    Protected Sub EndSplash()
        For i As Integer = 1 To 5
            ' Calls the private tick handler directly instead of waiting out the splash timer.
            Invoke("splashKiller_Tick", form, EventArgs.Empty)
        Next
        Pump(150)
    End Sub

    ''' <summary>
    ''' Keeps the message loop running for at least the given time so timers and clicks are handled;
    ''' it runs once even for 0.
    ''' </summary>
    Protected Shared Sub Pump(ByVal milliseconds As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While clock.ElapsedMilliseconds < milliseconds
    End Sub

    ' Appends lines to the game-state file and waits for the scanner's next poll.
    Protected Shared Sub Game(ByVal lines As String)
        File.AppendAllText(GameFile, lines & vbLf)
        ' 700 ms exceeds the scanner's 500 ms poll interval, so at least one poll reads the new
        ' lines.
        Pump(700)
    End Sub

    Protected Function Field(ByVal name As String) As Object
        ' A wrong name makes GetField return Nothing and this line throw.
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Protected Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    Protected Function Invoke(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(form, args)
    End Function

    ' Hands a chat line to Form1 as the scanner does.
    Protected Sub Say(ByVal line As String)
        ' Calling the handler directly skips the scanner's channel filter, so any tag reaches
        ' Form1.
        Invoke("scanner_OnChatMessage", New CityOfHeroes.ChatMessage(line))
    End Sub

    Protected Function Chat(ByVal slot As Integer) As String
        Return CType(Field("Chat"), String())(slot)
    End Function

    Protected Function Tag(ByVal slot As Integer) As String
        Return CType(Field("ChatChannel"), String())(slot)
    End Function

    Protected Shared Function Saved(ByVal name As String) As Object
        ' CreateSubKey opens or makes the key, so a missing value gives Nothing rather than an
        ' error.
        Return Registry.LocalMachine.CreateSubKey("SOFTWARE\CoHLCD").GetValue(name)
    End Function

    ' The stand-in's window for the keyboard's LCD.
    Protected Shared Function LcdWindow() As Form
        Return Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = "CoHLCD v1.7 by Jordan Sample")
    End Function

    ' Presses a soft button and lets eventLooper take it.
    Protected Shared Sub Press(ByVal button As Integer)
        LcdWindow().Controls.OfType(Of Button).First(Function(b) b.Text = button.ToString).PerformClick()
        Pump(250)
    End Sub

    Protected Shared Function Dark(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' The frame holds only black or white pixels, so the red channel alone tells them apart.
        Return CType(LcdWindow().Controls.OfType(Of PictureBox).First.Image, Bitmap).GetPixel(x, y).R < 128
    End Function

End Class
