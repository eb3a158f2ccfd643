' Stand-in for the keyboard's LCD and its SDK: a small window plays the 160 x 43 monochrome
' display, with the four soft buttons (worth 1, 2, 4 and 8) under it.
Namespace lgLcdClassLibrary

    Public Class LCDInterface

        Private window As Form
        Private picture As PictureBox
        Private clicked As Long

        Public Sub Open(ByVal appName As String, ByVal autostart As Boolean)
            window = New Form With {.Text = appName, .FormBorderStyle = FormBorderStyle.FixedSingle, .ClientSize = New Size(480, 160)}
            picture = New PictureBox With {.Size = New Size(480, 129), .SizeMode = PictureBoxSizeMode.StretchImage}
            window.Controls.Add(picture)
            For Each value As Long In New Long() {1, 2, 4, 8}
                Dim button As New Button With {.Text = value.ToString, .Bounds = New Rectangle(CInt(Math.Log(value, 2)) * 120, 131, 120, 28)}
                AddHandler button.Click, Sub() clicked = clicked Or value
                window.Controls.Add(button)
            Next
            window.Show()
        End Sub

        ' firstPixel is the first of 160 x 43 bytes stored row by row; 128 or more is a dark pixel.
        Public Sub DisplayBitmap(ByRef firstPixel As Byte, ByVal priority As Long)
            Dim frame As New Bitmap(160, 43)
            For i As Integer = 0 To 160 * 43 - 1
                Dim dark As Boolean = System.Runtime.CompilerServices.Unsafe.Add(firstPixel, i) >= 128
                frame.SetPixel(i Mod 160, i \ 160, If(dark, Color.Black, Color.White))
            Next
            Dim shown As Image = picture.Image
            picture.Image = frame
            If shown IsNot Nothing Then shown.Dispose()
        End Sub

        ' Hands over the buttons clicked since the last read, else 0.
        Public Sub ReadSoftButtons(ByRef buttons As Long)
            buttons = clicked
            clicked = 0
        End Sub

        Public Sub Close()
            If window IsNot Nothing Then window.Close()
            window = Nothing
        End Sub

    End Class

End Namespace

Namespace lgLCDNETWrapper

    Public Module LgLcdConstants
        Public Const LGLCD_PRIORITY_NORMAL As Integer = 128
    End Module

End Namespace
