' Handles the login dialog's buttons. Cancel hides the login panel and shows AhobLoginPanel. OK
' locks the inputs, asks the database for a result code for the entered credentials on the current
' station, and branches on that code. A success code on the listed stations stores a copy of the
' user row in UserInfo, sets the teacher flag and calls StartAhob. Other codes show a message on
' the login panel. Afterwards the text boxes are unlocked and LoginValidator runs against the
' password box.
Imports System.Data.Common

Partial Module TheCode

    ''' <summary>
    ''' Dispatches on the sender's name, which is read late-bound; a sender with any other name
    ''' falls through and nothing happens.
    ''' </summary>
    Private Sub LoginButtonHandler(ByVal sender As Object, ByVal e As EventArgs)
        Select Case sender.name
            Case "dialogcancel"
                LoginPanel.Visible = False
                AhobLoginPanel.Visible = True
            Case "dialogok"
                ' Both text boxes and the OK button are disabled before the database call, so the
                ' credentials cannot be edited or resubmitted while the lookup runs.
                Dim username = DirectCast(LoginPanel("username"), TextBox)
                username.Enabled = False
                Dim un As String = username.Text
                Dim password = DirectCast(LoginPanel("password"), TextBox)
                password.Enabled = False
                Dim pw As String = password.Text
                Dim ok = DirectCast(LoginPanel("dialogok"), FlexControl)
                ok.SetEnabled(False)
                ok.ApplyChanges()
                ' The Using block disposes the result when the branch ends, which is why UserInfo
                ' keeps a Copy rather than the table itself.
                Using rslt = DB_RetrieveLoginResult(un, pw, Running)
                    ' The code is the first cell of the first row, compared as a string; an empty
                    ' result table throws here.
                    Select Case rslt.Rows(0)(0)
                        Case "0x00000000"
                            ' A successful login on any other station shows nothing and only
                            ' re-enables the fields and the OK button.
                            Select Case Running
                                Case "ahob k1", "ahob k2", "ahob k3", "ahob k4"
                                    ' Disposes the previous user's table before replacing it, so
                                    ' only one copy is held.
                                    If UserInfo IsNot Nothing Then UserInfo.Dispose()
                                    UserInfo = rslt.Copy()
                                    ' InStr returns 0 when column 21 lacks the marker, so the
                                    ' teacher flag follows this user's flags.
                                    AteacherLoggedIn = InStr(UserInfo.Rows(0).Item(21), "(bribetro akademi)") > 0
                                    ' Clears both fields so the next login starts blank.
                                    DirectCast(LoginPanel("password"), TextBox).Text = ""
                                    DirectCast(LoginPanel("username"), TextBox).Text = ""

                                    StartAhob()
                            End Select

                        Case "0x00000004"
                            ShowMessage(LoginPanel, LoginPanel, New Rectangle(1310, 690, 1220, 780), BitmapProvider.IconEnum.Close, 62, Nothing, 63, Nothing)
                            previousloginattempts = previousloginattempts & vbCrLf & un & vbTab & pw & vbCrLf


                        Case "0x00000003"
                            ' Column 1 is read as three two-digit numbers at characters 1-2, 4-5
                            ' and 7-8, and each number is paired with a singular or plural
                            ' message.
                            Dim s As String = rslt.Rows(0).Item(1)
                            Dim pw_expr As String
                            ' For "02", Val gives 2, which is above 1, so message 71 follows it;
                            ' "01" or "00" gives 1 or 0 and takes message 68 instead.
                            If Val(Mid(s, 1, 2)) > 1 Then
                                pw_expr = CStr(Val(Mid(s, 1, 2))) & " " & Message(71, SettingsProvider.LanguagesEnum.current) & " "
                            Else
                                pw_expr = CStr(Val(Mid(s, 1, 2))) & " " & Message(68, SettingsProvider.LanguagesEnum.current) & " "
                            End If
                            If Val(Mid(s, 4, 2)) > 1 Then
                                pw_expr = pw_expr & CStr(Val(Mid(s, 4, 2))) & " " & Message(72, SettingsProvider.LanguagesEnum.current) & " "
                            Else
                                pw_expr = pw_expr & CStr(Val(Mid(s, 4, 2))) & " " & Message(69, SettingsProvider.LanguagesEnum.current) & " "
                            End If
                            If Val(Mid(s, 7, 2)) > 1 Then
                                pw_expr = pw_expr & CStr(Val(Mid(s, 7, 2))) & " " & Message(73, SettingsProvider.LanguagesEnum.current)
                            Else
                                pw_expr = pw_expr & CStr(Val(Mid(s, 7, 2))) & " " & Message(70, SettingsProvider.LanguagesEnum.current)
                            End If
                            ' The built text is passed as the single element of the argument
                            ' array.
                            ShowMessage(LoginPanel, LoginPanel, New Rectangle(1310, 690, 1220, 780), BitmapProvider.IconEnum.Close, 64, Nothing, 65, {pw_expr})
                            previousloginattempts = previousloginattempts & vbCrLf & un & vbTab & pw & vbCrLf

                        Case Else
                            ' Any unrecognised code gets a fixed message with no arguments.
                            ShowMessage(LoginPanel, LoginPanel, New Rectangle(1310, 690, 1220, 780), BitmapProvider.IconEnum.Close, 66, Nothing, 67, Nothing)
                    End Select
                End Using
                ' Runs after every branch, including success, so the boxes are usable again; the
                ' password box is passed to LoginValidator as its sender.
                DirectCast(LoginPanel("username"), TextBox).Enabled = True
                DirectCast(LoginPanel("password"), TextBox).Enabled = True
                LoginValidator(password, Nothing)
        End Select
    End Sub

End Module
