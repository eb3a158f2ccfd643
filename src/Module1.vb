Module Module1

    ' Settings shared by Form1 and GlobalChatSetting. Form1_Load and getScannerDefaults fill them
    ' from the registry, and SaveSettings writes them back.
    Public pixelWhite As Byte
    Public pixelBlack As Byte
    Public G1Channel As String = ""
    Public G2Channel As String = ""
    Public G1Short As String
    Public G2Short As String
    Public G1Enable As Boolean
    Public G2Enable As Boolean

    Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

End Module
