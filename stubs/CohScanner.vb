' Replacement for the game scanner. The running game is played by a text file, named by the
' environment variable COH_GAME_STATE (default cityofheroes.txt in the working folder):
' Key=Value lines for the HeroData fields, and every line that starts with "[" is a chat line,
' in the order the game printed it. Start polls the file on a Windows Forms timer, so the events
' come on the UI thread.
Imports System.Globalization
Imports System.IO

Namespace CityOfHeroes.Scanner

    Public Class CohScanner

        Public Event OnHeroLogin(ByVal hero As HeroData)
        Public Event OnHeroLogout(ByVal hero As HeroData)
        Public Event OnScanningError(ByVal msg As String)
        Public Event OnChatMessage(ByVal message As ChatMessage)

        Public Property Hero As New HeroData

        Public Property BroadcastChannel As Boolean
        Public Property RequestChannel As Boolean
        Public Property SupergroupChannel As Boolean
        Public Property TeamChannel As Boolean
        Public Property FriendsChannel As Boolean
        Public Property LocalChannel As Boolean
        Public Property EmotesChannel As Boolean
        Public Property NpcDialogChannel As Boolean
        Public Property PrivateMessagesChannel As Boolean
        Public Property CoalitionChannel As Boolean
        Public Property DamageInflictedChannel As Boolean
        Public Property DamageReceivedChannel As Boolean
        Public Property CombatWarningsChannel As Boolean
        Public Property GeneralCombatChannel As Boolean
        Public Property HealingDeliveredChannel As Boolean
        Public Property HealingReceivedChannel As Boolean
        Public Property RewardsChannel As Boolean
        Public Property NoticesChannel As Boolean
        Public Property ArenaChannel As Boolean
        Public Property ErrorChannel As Boolean
        Public Property HelpChannel As Boolean
        Public Property PetsChannel As Boolean
        Public Property Global1Channel As String = ""
        Public Property Global2Channel As String = ""
        Public Property Global3Channel As String = ""
        Public Property Global4Channel As String = ""
        Public Property Global5Channel As String = ""

        Private WithEvents poller As New System.Windows.Forms.Timer With {.Interval = 500}
        Private loggedIn As Boolean
        ' How many chat lines of the file have been handled; -1 until the first poll, whose lines
        ' are not replayed.
        Private chatSeen As Integer

        Public Sub Start()
            chatSeen = -1
            Poll()
            poller.Start()
        End Sub

        Public Sub [Stop]()
            poller.Stop()
        End Sub

        Private Sub Poll() Handles poller.Tick
            Dim path As String = If(Environment.GetEnvironmentVariable("COH_GAME_STATE"), "cityofheroes.txt")
            Dim state As New HeroData
            Dim chat As New List(Of String)
            Try
                For Each line As String In If(File.Exists(path), File.ReadAllLines(path), New String() {})
                    If line.StartsWith("[") Then
                        chat.Add(line)
                    ElseIf line.Contains("=") Then
                        Dim equals As Integer = line.IndexOf("="c)
                        Dim field = GetType(HeroData).GetField(line.Substring(0, equals).Trim())
                        If field IsNot Nothing Then field.SetValue(state, Convert.ChangeType(line.Substring(equals + 1).Trim(), field.FieldType, CultureInfo.InvariantCulture))
                    End If
                Next
            Catch ex As Exception
                RaiseEvent OnScanningError(ex.Message)
                Return
            End Try

            Dim wasLoggedIn As Boolean = loggedIn
            loggedIn = state.Name <> ""
            If wasLoggedIn And Not loggedIn Then RaiseEvent OnHeroLogout(Hero)
            Hero = state
            If loggedIn And Not wasLoggedIn Then RaiseEvent OnHeroLogin(Hero)

            If chatSeen < 0 Or chatSeen > chat.Count Then chatSeen = chat.Count
            For Each line As String In chat.Skip(chatSeen)
                If Listening(line) Then RaiseEvent OnChatMessage(New ChatMessage(line))
            Next
            chatSeen = chat.Count
        End Sub

        ' Whether the channel named by a chat line's [tag] is enabled.
        Private Function Listening(ByVal line As String) As Boolean
            Dim tag As String = line.Substring(1, Math.Max(line.IndexOf("]"c) - 1, 0))
            If ChatMessage.Channels.ContainsKey(tag) Then Return CallByName(Me, ChatMessage.Channels(tag), CallType.Get)
            Return tag <> "" AndAlso {Global1Channel, Global2Channel, Global3Channel, Global4Channel, Global5Channel}.Contains(tag, StringComparer.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
