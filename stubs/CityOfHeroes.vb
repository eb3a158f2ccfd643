' Replacement for the game scanner library: the hero's data, chat lines and the experience table.
' The running game itself is played by a text file that CohScanner polls.
Namespace CityOfHeroes

    Public Class HeroData
        Public Name As String = ""
        Public CombatLevel As UInteger
        Public SecurityLevel As UInteger
        Public RealSecurityLevel As UInteger
        Public Experience As UInteger
        Public Influence As UInteger
        Public Debt As UInteger
        Public CurrHitPoints As Single
        Public MaxHitPoints As Single
        Public CurrEndurance As Single
        Public MaxEndurance As Single
    End Class

    Public Class ChatMessage

        ' Tag of a chat line to the name of the CohScanner property that switches its channel.
        Friend Shared Channels As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        ' The line as the game printed it, tag included.
        Public Message As String

        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub

        Public Shared Sub Initialize()
            Channels.Clear()
            For Each tag As String In New String() {"Broadcast", "Request", "SuperGroup", "Team", "Friends", "Local", "Coalition",
                    "Arena", "Help", "Pets", "Error", "Notices", "Rewards", "DamageInflicted", "DamageReceived", "CombatWarnings",
                    "GeneralCombat", "HealingDelivered", "HealingReceived"}
                Channels(tag) = tag & "Channel"
            Next
            Channels("Emote") = "EmotesChannel"
            Channels("NPC") = "NpcDialogChannel"
            Channels("Tell") = "PrivateMessagesChannel"
        End Sub

    End Class

    Public Class ExperienceTable

        ' Total experience needed to reach each level, 1 to 50.
        Private Shared ReadOnly Needed As UInteger() = {0, 106, 443, 1025, 1825, 3062, 4637, 6587, 9267, 12392, 15992, 20987,
            27392, 34792, 43885, 55069, 68069, 84019, 103219, 126619, 154619, 190619, 235619, 291619, 360919, 446119, 554119,
            689119, 855769, 1059169, 1313169, 1627769, 2014169, 2484769, 3055969, 3757469, 4612169, 5648769, 6898969, 8401519,
            10094419, 12001969, 14152519, 16574419, 19304119, 22382119, 25852969, 29765269, 34175719, 39149119}

        Public Shared Function GetExpNeededForLevel(ByVal level As UInteger) As UInteger
            Return Needed(CInt(level) - 1)
        End Function

    End Class

End Namespace
