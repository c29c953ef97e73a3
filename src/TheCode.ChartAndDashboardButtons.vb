' Draws a three-series line chart onto a new bitmap from "x"-separated numeric strings, and
' dispatches main-panel button clicks by the control's name. The first series is scaled to its own
' maximum, while the second and third share one maximum so their heights are comparable. A series
' with too few values is drawn as a flat baseline instead.
Imports System.Drawing.Imaging

Partial Module TheCode

    Public Function DrawProgressChart(Eh As String, Ah As String, Fh As String, W As Integer, H As Integer) As Bitmap
        Dim c As New Bitmap(W, H, PixelFormat.Format32bppArgb)

        Dim ay, mx As Single, MaxQ, MaxW, Maxf As Single
        Dim EA = Eh.Split("x"),
            AA = Ah.Split("x"),
            FA = Fh.Split("x")

        Using GR As Graphics = Graphics.FromImage(c),
              MaxQPN As New Pen(Color.FromArgb(200, 255, 0, 102), 4),
              MaxWPN As New Pen(Color.FromArgb(200, 255, 204, 0), 4),
              MaxfPN As New Pen(Color.FromArgb(200, 51, 204, 102), 4)

            ' Max Q
            If EA.Length < 5 Then
                GR.DrawLine(MaxQPN, 10, H - 10, W - 20, H - 10)
            Else
                MaxQ = 0.0
                For I = 0 To EA.Length - 1
                    MaxQ = Math.Max(MaxQ, CSng(EA(I)))
                Next
                ' Vertical scale example: with H=120 and MaxQ=50, ay=2, so the value 25 plots at
                ' y=120-50-10=60. A zero maximum makes ay zero, which flattens the series onto the
                ' baseline.
                ay = If(MaxQ = 0, 0.0F, (H - 20) / MaxQ)
                ' The step divides by the value count, not the gap count. With W=220 and four
                ' values, mx=50, so the last point lands at x=160, short of the right edge.
                mx = (W - 20) / EA.Length
                For I = 1 To EA.Length - 1
                    GR.DrawLine(MaxQPN, (I - 1) * mx + 10, H - CSng(EA(I - 1)) * ay - 10, I * mx + 10, H - CSng(EA(I)) * ay - 10)
                Next
            End If

            ' Max W
            If AA.Length >= 3 Then
                MaxW = 0.0
                For I = 0 To AA.Length - 1
                    MaxW = Math.Max(MaxW, CSng(AA(I)))
                Next
            End If
            ' Max f
            If FA.Length >= 3 Then
                Maxf = 0.0
                For I = 0 To FA.Length - 1
                    Maxf = Math.Max(Maxf, CSng(FA(I)))
                Next
            End If

            ' Both series are scaled against the larger of their two maximums.
            MaxW = Math.Max(MaxW, Maxf)
            Maxf = MaxW

            If AA.Length < 3 Then
                GR.DrawLine(MaxWPN, 10, H - 10, W - 20, H - 10)
            Else
                ay = If(MaxW = 0, 0.0F, (H - 20) / MaxW)
                mx = (W - 20) / AA.Length
                For I = 1 To AA.Length - 1
                    GR.DrawLine(MaxWPN, (I - 1) * mx + 10, H - CSng(AA(I - 1)) * ay - 10, I * mx + 10, H - CSng(AA(I)) * ay - 10)
                Next
            End If
            If FA.Length < 3 Then
                GR.DrawLine(MaxfPN, 10, H - 10, W - 20, H - 10)
            Else
                ay = If(Maxf = 0, 0.0F, (H - 20) / Maxf)
                mx = (W - 20) / FA.Length
                For I = 1 To FA.Length - 1
                    GR.DrawLine(MaxfPN, (I - 1) * mx + 10, H - CSng(FA(I - 1)) * ay - 10, I * mx + 10, H - CSng(FA(I)) * ay - 10)
                Next
            End If
        End Using

        Return c
    End Function

    Private Sub AhobMainPanelButtonHandler(sender As Object, e As EventArgs)
        ' The name is looked up late-bound on the sender. A name that matches no case does
        ' nothing.
        Select Case sender.name
            Case "purchase/activate"
                ' Column 15 of the first user row equal to 0 starts activation. Otherwise, a page
                ' localized by the UI language opens.
                If UserInfo.Rows(0).Item(15) = 0 Then ' not-activated
                    RunActivateLicense()
                Else
                    OpenWebPage(
                        New ProcessStartInfo($"https://www.vendor.example/{SettingsProvider.UiLanguage}") With {.UseShellExecute = True}
                    )
                End If
            Case "excercises"
                RunExercisesMenu()
            Case "stages"
                RunAHOBStages()
            Case "change user"
                LoginToSystem()
        End Select
    End Sub

End Module
