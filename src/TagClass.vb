''' <summary>
''' Holds layout and font settings for one element plus an optional FlexControl. DNA turns them into
''' a single tab-separated key:value string in a fixed order, and nests the control's own DNA.
''' </summary>
Public Class TagClass

    Public Property Bounds() As Rectangle
    Public Property FontFamily() As FontFamily
    Public Property FontSize() As Single
    Public Property FontStyle() As FontStyle
    Public Property FontColor() As Color
    Public Property ValidationControl() As FlexControl


    ReadOnly Property DNA As String
        Get
            Dim ReturnValue As String = ""

            ' Rectangle is a structure, so this compares against the empty rectangle: an all-zero
            ' Bounds is written as nothing.
            If Me.Bounds <> Nothing Then
                ReturnValue &= "Bounds:" & Me.Bounds.ToString & vbTab
            Else
                ReturnValue &= "Bounds:nothing" & vbTab
            End If

            If Me.FontFamily Is Nothing Then
                ReturnValue &= "Fontfamily:nothing" & vbTab
            Else
                ReturnValue &= "Fontfamily:" & Me.FontFamily.ToString & vbTab
            End If

            ' Zero is treated as unset, because a Single property cannot be Nothing.
            If Me.FontSize = 0 Then
                ReturnValue &= "Fontsize:nothing" & vbTab
            Else
                ReturnValue &= "Fontsize:" & Me.FontSize & vbTab
            End If

            ' FontStyle.Regular has value 0, the same as Nothing, so Regular is written as
            ' nothing.
            If Me.FontStyle = Nothing Then
                ReturnValue &= "Fontstyle:nothing" & vbTab
            Else
                ReturnValue &= "Fontstyle:" & Me.FontStyle.ToString & vbTab
            End If

            Select Case Me.FontColor
                ' Matches only the default, empty Color. A named or ARGB colour goes to Case Else.
                Case Nothing
                    ReturnValue &= "Fontcolor:nothing" & vbTab
                Case Else
                    ReturnValue &= "Fontcolor:" & Me.FontColor.ToString & vbTab
            End Select

            If Me.ValidationControl Is Nothing Then
                ReturnValue &= "Validationcontrol:nothing" & vbTab

            Else
                ReturnValue &= "Validationcontrol:" & Me.ValidationControl.DNA & vbTab

            End If


            ' Every entry, including the last, ends with a tab.
            Return ReturnValue
        End Get

    End Property
End Class
