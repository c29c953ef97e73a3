' Stores per-state appearance settings for the control: each method only assigns fields of the
' class and returns, and none of them repaints. The gradient setters share one pattern. A
' ControlStateEnum selector picks which of eight state slots receive the colours, Color1 going to
' each targeted UpColor field and Color2 to the matching DnColor field. The eight slots are four
' base states, the ones written by the Normal, Down, Checked and Disabled cases, each split into a
' non-hover and a hover variant that the NonHover_* and Hover_* cases address singly. Calls
' compose by overwriting, and values are stored without range or null checks.
Partial Public Class FlexControl

    Inherits UserControl

    ' *************************************************************************************************************************
    ' * Frame Gradient
    ' *************************************************************************************************************************

    Sub SetFrameGradient(ControlState As ControlStateEnum, Color1 As Color, Color2 As Color)

        ' Maps the selector onto the FrBr colour slots. All writes eight slots, each base-state
        ' selector two, NonHover_All and Hover_All four each, and each remaining selector one.
        ' Example: SetFrameGradient(All, Red, Blue) followed by SetFrameGradient(Hover_Down,
        ' Green, Yellow) leaves seven slots with Up Red and Dn Blue, and only the FrBr_DoHo pair
        ' with Up Green and Dn Yellow. There is no Case Else, so an enum value not listed here
        ' changes nothing and raises no error.
        Select Case ControlState

            ' All covers both hover variants of every base state. Argument order alone decides
            ' which colour lands in the UpColor field and which in the DnColor field.
            Case ControlStateEnum.All
                FrBr_NoNo_UpColor = Color1
                FrBr_NoNo_DnColor = Color2
                FrBr_NoHo_UpColor = Color1
                FrBr_NoHo_DnColor = Color2
                FrBr_DoNo_UpColor = Color1
                FrBr_DoNo_DnColor = Color2
                FrBr_DoHo_UpColor = Color1
                FrBr_DoHo_DnColor = Color2
                FrBr_ChNo_UpColor = Color1
                FrBr_ChNo_DnColor = Color2
                FrBr_ChHo_UpColor = Color1
                FrBr_ChHo_DnColor = Color2
                FrBr_DiNo_UpColor = Color1
                FrBr_DiNo_DnColor = Color2
                FrBr_DiHo_UpColor = Color1
                FrBr_DiHo_DnColor = Color2


            ' Normal sets both the non-hover and the hover slot of its base state. A later
            ' Hover_Normal or NonHover_Normal call is needed to make the two differ, and that
            ' later call must come after this one or it is overwritten.
            Case ControlStateEnum.Normal
                FrBr_NoNo_UpColor = Color1
                FrBr_NoNo_DnColor = Color2
                FrBr_NoHo_UpColor = Color1
                FrBr_NoHo_DnColor = Color2


            ' Down, Checked and Disabled follow the same two-slot rule as Normal, each pairing its
            ' No-suffixed and Ho-suffixed fields.
            Case ControlStateEnum.Down
                FrBr_DoNo_UpColor = Color1
                FrBr_DoNo_DnColor = Color2
                FrBr_DoHo_UpColor = Color1
                FrBr_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked
                FrBr_ChNo_UpColor = Color1
                FrBr_ChNo_DnColor = Color2
                FrBr_ChHo_UpColor = Color1
                FrBr_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled
                FrBr_DiNo_UpColor = Color1
                FrBr_DiNo_DnColor = Color2
                FrBr_DiHo_UpColor = Color1
                FrBr_DiHo_DnColor = Color2

            ' NonHover_All touches only the four No-suffixed slots. Each hover slot keeps whatever
            ' value it already held.
            Case ControlStateEnum.NonHover_All
                FrBr_NoNo_UpColor = Color1
                FrBr_NoNo_DnColor = Color2
                FrBr_DoNo_UpColor = Color1
                FrBr_DoNo_DnColor = Color2
                FrBr_ChNo_UpColor = Color1
                FrBr_ChNo_DnColor = Color2
                FrBr_DiNo_UpColor = Color1
                FrBr_DiNo_DnColor = Color2

            ' The single-slot selectors write exactly one Up/Dn pair. This is the only way to give
            ' one base state different colours with and without hover.
            Case ControlStateEnum.NonHover_Normal
                FrBr_NoNo_UpColor = Color1
                FrBr_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down
                FrBr_DoNo_UpColor = Color1
                FrBr_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked
                FrBr_ChNo_UpColor = Color1
                FrBr_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled
                FrBr_DiNo_UpColor = Color1
                FrBr_DiNo_DnColor = Color2

            ' Hover_All mirrors NonHover_All and writes only the four Ho-suffixed slots.
            Case ControlStateEnum.Hover_All
                FrBr_NoHo_UpColor = Color1
                FrBr_NoHo_DnColor = Color2
                FrBr_DoHo_UpColor = Color1
                FrBr_DoHo_DnColor = Color2
                FrBr_ChHo_UpColor = Color1
                FrBr_ChHo_DnColor = Color2
                FrBr_DiHo_UpColor = Color1
                FrBr_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal
                FrBr_NoHo_UpColor = Color1
                FrBr_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down
                FrBr_DoHo_UpColor = Color1
                FrBr_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked
                FrBr_ChHo_UpColor = Color1
                FrBr_ChHo_DnColor = Color2

            ' Hover_Disabled writes only the hover slot of the disabled base state. The non-hover
            ' disabled slot keeps its earlier colours.
            Case ControlStateEnum.Hover_Disabled
                FrBr_DiHo_UpColor = Color1
                FrBr_DiHo_DnColor = Color2

        End Select

    End Sub

    ''' <summary>
    ''' Stores the flag only. It neither clears nor sets any ChBr colour field, so turning the flag
    ''' off and on again leaves the chrome colours set through SetChromeGradient unchanged.
    ''' </summary>
    Sub SetFrameChromeEffect(Value As Boolean)
        ApplyChromeEffect = Value
    End Sub

    ''' <summary>
    ''' Applies the same selector-to-slot mapping as SetFrameGradient to the ChBr fields. It does
    ''' not touch the ApplyChromeEffect flag, so this method and SetFrameChromeEffect are
    ''' independent and may be called in either order.
    ''' </summary>
    Sub SetChromeGradient(ControlState As ControlStateEnum, Color1 As Color, Color2 As Color)

        ' Every case mirrors the matching case of SetFrameGradient field for field, only with the
        ' ChBr prefix. Example: SetChromeGradient(NonHover_Checked, A, B) writes ChBr_ChNo_UpColor
        ' = A and ChBr_ChNo_DnColor = B and nothing else.
        Select Case ControlState

            Case ControlStateEnum.All
                ChBr_NoNo_UpColor = Color1
                ChBr_NoNo_DnColor = Color2
                ChBr_NoHo_UpColor = Color1
                ChBr_NoHo_DnColor = Color2
                ChBr_DoNo_UpColor = Color1
                ChBr_DoNo_DnColor = Color2
                ChBr_DoHo_UpColor = Color1
                ChBr_DoHo_DnColor = Color2
                ChBr_ChNo_UpColor = Color1
                ChBr_ChNo_DnColor = Color2
                ChBr_ChHo_UpColor = Color1
                ChBr_ChHo_DnColor = Color2
                ChBr_DiNo_UpColor = Color1
                ChBr_DiNo_DnColor = Color2
                ChBr_DiHo_UpColor = Color1
                ChBr_DiHo_DnColor = Color2


            Case ControlStateEnum.Normal
                ChBr_NoNo_UpColor = Color1
                ChBr_NoNo_DnColor = Color2
                ChBr_NoHo_UpColor = Color1
                ChBr_NoHo_DnColor = Color2


            Case ControlStateEnum.Down
                ChBr_DoNo_UpColor = Color1
                ChBr_DoNo_DnColor = Color2
                ChBr_DoHo_UpColor = Color1
                ChBr_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked
                ChBr_ChNo_UpColor = Color1
                ChBr_ChNo_DnColor = Color2
                ChBr_ChHo_UpColor = Color1
                ChBr_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled
                ChBr_DiNo_UpColor = Color1
                ChBr_DiNo_DnColor = Color2
                ChBr_DiHo_UpColor = Color1
                ChBr_DiHo_DnColor = Color2

            ' As in the frame setter, NonHover_All leaves the four ChBr hover slots untouched.
            Case ControlStateEnum.NonHover_All
                ChBr_NoNo_UpColor = Color1
                ChBr_NoNo_DnColor = Color2
                ChBr_DoNo_UpColor = Color1
                ChBr_DoNo_DnColor = Color2
                ChBr_ChNo_UpColor = Color1
                ChBr_ChNo_DnColor = Color2
                ChBr_DiNo_UpColor = Color1
                ChBr_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal
                ChBr_NoNo_UpColor = Color1
                ChBr_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down
                ChBr_DoNo_UpColor = Color1
                ChBr_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked
                ChBr_ChNo_UpColor = Color1
                ChBr_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled
                ChBr_DiNo_UpColor = Color1
                ChBr_DiNo_DnColor = Color2

            Case ControlStateEnum.Hover_All
                ChBr_NoHo_UpColor = Color1
                ChBr_NoHo_DnColor = Color2
                ChBr_DoHo_UpColor = Color1
                ChBr_DoHo_DnColor = Color2
                ChBr_ChHo_UpColor = Color1
                ChBr_ChHo_DnColor = Color2
                ChBr_DiHo_UpColor = Color1
                ChBr_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal
                ChBr_NoHo_UpColor = Color1
                ChBr_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down
                ChBr_DoHo_UpColor = Color1
                ChBr_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked
                ChBr_ChHo_UpColor = Color1
                ChBr_ChHo_DnColor = Color2

            ' The last case, like the others, has no fallback after it. An unlisted selector value
            ' leaves all sixteen ChBr colour fields as they were.
            Case ControlStateEnum.Hover_Disabled
                ChBr_DiHo_UpColor = Color1
                ChBr_DiHo_DnColor = Color2

        End Select

    End Sub

    ' *************************************************************************************************************************
    ' * Frame Bed Gradient
    ' *************************************************************************************************************************

    Sub SetFrameBedWidth(value As Integer)
        ' The width is stored as given. Zero or negative values are not rejected here, and none of
        ' the FrBed colour fields depend on this call.
        FrameBedWidth = value
    End Sub

    ''' <summary>
    ''' The third copy of the selector mapping, writing the FrBed fields. If ControlStateEnum gains
    ''' a member, the same new Case must be added here and in each sibling setter, because a missing
    ''' Case silently ignores the call.
    ''' </summary>
    Sub SetFrameBedGradient(ControlState As ControlStateEnum, Color1 As Color, Color2 As Color)

        ' Example: SetFrameBedGradient(Disabled, Gray, DarkGray) writes FrBed_DiNo and FrBed_DiHo,
        ' each with Up Gray and Dn DarkGray. The other six FrBed slots keep their values.
        Select Case ControlState

            Case ControlStateEnum.All
                FrBed_NoNo_UpColor = Color1
                FrBed_NoNo_DnColor = Color2
                FrBed_NoHo_UpColor = Color1
                FrBed_NoHo_DnColor = Color2
                FrBed_DoNo_UpColor = Color1
                FrBed_DoNo_DnColor = Color2
                FrBed_DoHo_UpColor = Color1
                FrBed_DoHo_DnColor = Color2
                FrBed_ChNo_UpColor = Color1
                FrBed_ChNo_DnColor = Color2
                FrBed_ChHo_UpColor = Color1
                FrBed_ChHo_DnColor = Color2
                FrBed_DiNo_UpColor = Color1
                FrBed_DiNo_DnColor = Color2
                FrBed_DiHo_UpColor = Color1
                FrBed_DiHo_DnColor = Color2


            Case ControlStateEnum.Normal
                FrBed_NoNo_UpColor = Color1
                FrBed_NoNo_DnColor = Color2
                FrBed_NoHo_UpColor = Color1
                FrBed_NoHo_DnColor = Color2


            Case ControlStateEnum.Down
                FrBed_DoNo_UpColor = Color1
                FrBed_DoNo_DnColor = Color2
                FrBed_DoHo_UpColor = Color1
                FrBed_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked
                FrBed_ChNo_UpColor = Color1
                FrBed_ChNo_DnColor = Color2
                FrBed_ChHo_UpColor = Color1
                FrBed_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled
                FrBed_DiNo_UpColor = Color1
                FrBed_DiNo_DnColor = Color2
                FrBed_DiHo_UpColor = Color1
                FrBed_DiHo_DnColor = Color2

            ' NonHover_All here, as in every setter of this class, updates the four non-hover
            ' slots in one call and leaves the hover ones alone.
            Case ControlStateEnum.NonHover_All
                FrBed_NoNo_UpColor = Color1
                FrBed_NoNo_DnColor = Color2
                FrBed_DoNo_UpColor = Color1
                FrBed_DoNo_DnColor = Color2
                FrBed_ChNo_UpColor = Color1
                FrBed_ChNo_DnColor = Color2
                FrBed_DiNo_UpColor = Color1
                FrBed_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal
                FrBed_NoNo_UpColor = Color1
                FrBed_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down
                FrBed_DoNo_UpColor = Color1
                FrBed_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked
                FrBed_ChNo_UpColor = Color1
                FrBed_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled
                FrBed_DiNo_UpColor = Color1
                FrBed_DiNo_DnColor = Color2

            Case ControlStateEnum.Hover_All
                FrBed_NoHo_UpColor = Color1
                FrBed_NoHo_DnColor = Color2
                FrBed_DoHo_UpColor = Color1
                FrBed_DoHo_DnColor = Color2
                FrBed_ChHo_UpColor = Color1
                FrBed_ChHo_DnColor = Color2
                FrBed_DiHo_UpColor = Color1
                FrBed_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal
                FrBed_NoHo_UpColor = Color1
                FrBed_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down
                FrBed_DoHo_UpColor = Color1
                FrBed_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked
                FrBed_ChHo_UpColor = Color1
                FrBed_ChHo_DnColor = Color2

            Case ControlStateEnum.Hover_Disabled
                FrBed_DiHo_UpColor = Color1
                FrBed_DiHo_DnColor = Color2

        End Select

    End Sub

    ' *************************************************************************************************************************
    ' * Face Bed Gradient
    ' *************************************************************************************************************************

    Sub SetFaceBedWidth(value As Integer)
        ' Stored without validation and independent of the FaceBed colour fields, just as
        ' SetFrameBedWidth is for the frame bed.
        FaceBedWidth = value
    End Sub

    ''' <summary>
    ''' The same mapping again, for the FaceBed fields. Because the pattern is identical in each
    ''' setter, a selector that works for one layer targets the same slots in every other layer.
    ''' </summary>
    Sub SetFaceBedGradient(ControlState As ControlStateEnum, Color1 As Color, Color2 As Color)

        ' Example: SetFaceBedGradient(Hover_All, C1, C2) sets FaceBed_NoHo, FaceBed_DoHo,
        ' FaceBed_ChHo and FaceBed_DiHo to Up C1 and Dn C2. The four non-hover FaceBed slots stay
        ' as before.
        Select Case ControlState

            Case ControlStateEnum.All
                FaceBed_NoNo_UpColor = Color1
                FaceBed_NoNo_DnColor = Color2
                FaceBed_NoHo_UpColor = Color1
                FaceBed_NoHo_DnColor = Color2
                FaceBed_DoNo_UpColor = Color1
                FaceBed_DoNo_DnColor = Color2
                FaceBed_DoHo_UpColor = Color1
                FaceBed_DoHo_DnColor = Color2
                FaceBed_ChNo_UpColor = Color1
                FaceBed_ChNo_DnColor = Color2
                FaceBed_ChHo_UpColor = Color1
                FaceBed_ChHo_DnColor = Color2
                FaceBed_DiNo_UpColor = Color1
                FaceBed_DiNo_DnColor = Color2
                FaceBed_DiHo_UpColor = Color1
                FaceBed_DiHo_DnColor = Color2


            Case ControlStateEnum.Normal
                FaceBed_NoNo_UpColor = Color1
                FaceBed_NoNo_DnColor = Color2
                FaceBed_NoHo_UpColor = Color1
                FaceBed_NoHo_DnColor = Color2


            Case ControlStateEnum.Down
                FaceBed_DoNo_UpColor = Color1
                FaceBed_DoNo_DnColor = Color2
                FaceBed_DoHo_UpColor = Color1
                FaceBed_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked
                FaceBed_ChNo_UpColor = Color1
                FaceBed_ChNo_DnColor = Color2
                FaceBed_ChHo_UpColor = Color1
                FaceBed_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled
                FaceBed_DiNo_UpColor = Color1
                FaceBed_DiNo_DnColor = Color2
                FaceBed_DiHo_UpColor = Color1
                FaceBed_DiHo_DnColor = Color2

            Case ControlStateEnum.NonHover_All
                FaceBed_NoNo_UpColor = Color1
                FaceBed_NoNo_DnColor = Color2
                FaceBed_DoNo_UpColor = Color1
                FaceBed_DoNo_DnColor = Color2
                FaceBed_ChNo_UpColor = Color1
                FaceBed_ChNo_DnColor = Color2
                FaceBed_DiNo_UpColor = Color1
                FaceBed_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal
                FaceBed_NoNo_UpColor = Color1
                FaceBed_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down
                FaceBed_DoNo_UpColor = Color1
                FaceBed_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked
                FaceBed_ChNo_UpColor = Color1
                FaceBed_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled
                FaceBed_DiNo_UpColor = Color1
                FaceBed_DiNo_DnColor = Color2

            Case ControlStateEnum.Hover_All
                FaceBed_NoHo_UpColor = Color1
                FaceBed_NoHo_DnColor = Color2
                FaceBed_DoHo_UpColor = Color1
                FaceBed_DoHo_DnColor = Color2
                FaceBed_ChHo_UpColor = Color1
                FaceBed_ChHo_DnColor = Color2
                FaceBed_DiHo_UpColor = Color1
                FaceBed_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal
                FaceBed_NoHo_UpColor = Color1
                FaceBed_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down
                FaceBed_DoHo_UpColor = Color1
                FaceBed_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked
                FaceBed_ChHo_UpColor = Color1
                FaceBed_ChHo_DnColor = Color2

            Case ControlStateEnum.Hover_Disabled
                FaceBed_DiHo_UpColor = Color1
                FaceBed_DiHo_DnColor = Color2

        End Select

    End Sub

    ' *************************************************************************************************************************
    ' * Face Gradient
    ' *************************************************************************************************************************

    Sub SetFaceGradient(ControlState As ControlStateEnum, Color1 As Color, Color2 As Color)

        ' Maps the selector onto the Face fields with the same case layout as the other gradient
        ' setters. Layers are set independently, so setting the face gradient changes no bed,
        ' frame, chrome or font colour.
        Select Case ControlState

            Case ControlStateEnum.All
                Face_NoNo_UpColor = Color1
                Face_NoNo_DnColor = Color2
                Face_NoHo_UpColor = Color1
                Face_NoHo_DnColor = Color2
                Face_DoNo_UpColor = Color1
                Face_DoNo_DnColor = Color2
                Face_DoHo_UpColor = Color1
                Face_DoHo_DnColor = Color2
                Face_ChNo_UpColor = Color1
                Face_ChNo_DnColor = Color2
                Face_ChHo_UpColor = Color1
                Face_ChHo_DnColor = Color2
                Face_DiNo_UpColor = Color1
                Face_DiNo_DnColor = Color2
                Face_DiHo_UpColor = Color1
                Face_DiHo_DnColor = Color2


            Case ControlStateEnum.Normal
                Face_NoNo_UpColor = Color1
                Face_NoNo_DnColor = Color2
                Face_NoHo_UpColor = Color1
                Face_NoHo_DnColor = Color2


            Case ControlStateEnum.Down
                Face_DoNo_UpColor = Color1
                Face_DoNo_DnColor = Color2
                Face_DoHo_UpColor = Color1
                Face_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked
                Face_ChNo_UpColor = Color1
                Face_ChNo_DnColor = Color2
                Face_ChHo_UpColor = Color1
                Face_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled
                Face_DiNo_UpColor = Color1
                Face_DiNo_DnColor = Color2
                Face_DiHo_UpColor = Color1
                Face_DiHo_DnColor = Color2

            ' The four Face non-hover slots change together here. A follow-up NonHover_Down call
            ' can then override only the pressed slot among them.
            Case ControlStateEnum.NonHover_All
                Face_NoNo_UpColor = Color1
                Face_NoNo_DnColor = Color2
                Face_DoNo_UpColor = Color1
                Face_DoNo_DnColor = Color2
                Face_ChNo_UpColor = Color1
                Face_ChNo_DnColor = Color2
                Face_DiNo_UpColor = Color1
                Face_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal
                Face_NoNo_UpColor = Color1
                Face_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down
                Face_DoNo_UpColor = Color1
                Face_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked
                Face_ChNo_UpColor = Color1
                Face_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled
                Face_DiNo_UpColor = Color1
                Face_DiNo_DnColor = Color2

            Case ControlStateEnum.Hover_All
                Face_NoHo_UpColor = Color1
                Face_NoHo_DnColor = Color2
                Face_DoHo_UpColor = Color1
                Face_DoHo_DnColor = Color2
                Face_ChHo_UpColor = Color1
                Face_ChHo_DnColor = Color2
                Face_DiHo_UpColor = Color1
                Face_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal
                Face_NoHo_UpColor = Color1
                Face_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down
                Face_DoHo_UpColor = Color1
                Face_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked
                Face_ChHo_UpColor = Color1
                Face_ChHo_DnColor = Color2

            ' Hover_Disabled is again the narrowest selector. It updates one Up/Dn pair, and
            ' unlisted selector values fall through with no change.
            Case ControlStateEnum.Hover_Disabled
                Face_DiHo_UpColor = Color1
                Face_DiHo_DnColor = Color2

        End Select

    End Sub

    Sub SetIconBounds(value As Rectangle)
        ' Rectangle is a value type, so the field receives a copy. Later changes to the caller's
        ' variable do not alter IconBounds.
        IconBounds = value
    End Sub

    ''' <summary>
    ''' Uses the eight-slot mapping, but stores one BitmapProvider.IconEnum per slot instead of an
    ''' Up/Dn colour pair, so each slot gets a single assignment.
    ''' </summary>
    Sub SetIconImage(ControlState As ControlStateEnum, value As BitmapProvider.IconEnum)

        ' Example: SetIconImage(All, X) then SetIconImage(Hover_Normal, Y) leaves seven slots with
        ' X and only IconImage_noho with Y. Reversing the two calls would leave all eight with X.
        Select Case ControlState

            Case ControlStateEnum.All
                IconImage_nono = value
                IconImage_noho = value
                IconImage_dono = value
                IconImage_doho = value
                IconImage_chno = value
                IconImage_chho = value
                IconImage_dino = value
                IconImage_diho = value

            Case ControlStateEnum.Normal
                IconImage_nono = value
                IconImage_noho = value

            Case ControlStateEnum.Down
                IconImage_dono = value
                IconImage_doho = value

            Case ControlStateEnum.Checked
                IconImage_chno = value
                IconImage_chho = value

            Case ControlStateEnum.Disabled
                IconImage_dino = value
                IconImage_diho = value

            ' NonHover_All writes the four _no-suffixed icon fields. The _ho-suffixed ones keep
            ' their earlier values.
            Case ControlStateEnum.NonHover_All
                IconImage_nono = value
                IconImage_dono = value
                IconImage_chno = value
                IconImage_dino = value

            Case ControlStateEnum.NonHover_Normal
                IconImage_nono = value

            Case ControlStateEnum.NonHover_Down
                IconImage_dono = value

            Case ControlStateEnum.NonHover_Checked
                IconImage_chno = value

            Case ControlStateEnum.NonHover_Disabled
                IconImage_dino = value

            ' Hover_All is the counterpart and writes only the four _ho-suffixed icon fields.
            Case ControlStateEnum.Hover_All
                IconImage_noho = value
                IconImage_doho = value
                IconImage_chho = value
                IconImage_diho = value

            Case ControlStateEnum.Hover_Normal
                IconImage_noho = value

            Case ControlStateEnum.Hover_Down
                IconImage_doho = value

            Case ControlStateEnum.Hover_Checked
                IconImage_chho = value

            Case ControlStateEnum.Hover_Disabled
                IconImage_diho = value

        End Select

    End Sub

    ' *************************************************************************************************************************
    ' * Font
    ' *************************************************************************************************************************

    Sub SetFont(Family As FontFamily, Size As Single, Optional Style As FontStyle = FontStyle.Regular)
        ' Family, size and style are kept as three separate fields, and no Font object is built
        ' here. Because Style defaults to Regular, calling SetFont(family, 10) after an earlier
        ' bold setting stores Regular and drops the bold.
        MyFontFamily = Family
        MyFontSize = Size
        MyFontStyle = Style
    End Sub

    ' *************************************************************************************************************************
    ' * Font Gradient
    ' *************************************************************************************************************************

    Sub SetFontGradient(ControlState As ControlStateEnum, Color1 As Color, Color2 As Color)

        ' Maps the selector onto the FontBr fields with the same layout as the other layers.
        ' Example: SetFontGradient(Checked, A, B) writes FontBr_ChNo and FontBr_ChHo with Up A and
        ' Dn B, and leaves the other six font slots unchanged.
        Select Case ControlState

            Case ControlStateEnum.All
                FontBr_NoNo_UpColor = Color1
                FontBr_NoNo_DnColor = Color2
                FontBr_NoHo_UpColor = Color1
                FontBr_NoHo_DnColor = Color2
                FontBr_DoNo_UpColor = Color1
                FontBr_DoNo_DnColor = Color2
                FontBr_DoHo_UpColor = Color1
                FontBr_DoHo_DnColor = Color2
                FontBr_ChNo_UpColor = Color1
                FontBr_ChNo_DnColor = Color2
                FontBr_ChHo_UpColor = Color1
                FontBr_ChHo_DnColor = Color2
                FontBr_DiNo_UpColor = Color1
                FontBr_DiNo_DnColor = Color2
                FontBr_DiHo_UpColor = Color1
                FontBr_DiHo_DnColor = Color2


            Case ControlStateEnum.Normal
                FontBr_NoNo_UpColor = Color1
                FontBr_NoNo_DnColor = Color2
                FontBr_NoHo_UpColor = Color1
                FontBr_NoHo_DnColor = Color2


            Case ControlStateEnum.Down
                FontBr_DoNo_UpColor = Color1
                FontBr_DoNo_DnColor = Color2
                FontBr_DoHo_UpColor = Color1
                FontBr_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked
                FontBr_ChNo_UpColor = Color1
                FontBr_ChNo_DnColor = Color2
                FontBr_ChHo_UpColor = Color1
                FontBr_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled
                FontBr_DiNo_UpColor = Color1
                FontBr_DiNo_DnColor = Color2
                FontBr_DiHo_UpColor = Color1
                FontBr_DiHo_DnColor = Color2

            ' NonHover_All updates the four non-hover font slots at once. Each hover font slot
            ' needs its own Hover_* call or an All call to change.
            Case ControlStateEnum.NonHover_All
                FontBr_NoNo_UpColor = Color1
                FontBr_NoNo_DnColor = Color2
                FontBr_DoNo_UpColor = Color1
                FontBr_DoNo_DnColor = Color2
                FontBr_ChNo_UpColor = Color1
                FontBr_ChNo_DnColor = Color2
                FontBr_DiNo_UpColor = Color1
                FontBr_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal
                FontBr_NoNo_UpColor = Color1
                FontBr_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down
                FontBr_DoNo_UpColor = Color1
                FontBr_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked
                FontBr_ChNo_UpColor = Color1
                FontBr_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled
                FontBr_DiNo_UpColor = Color1
                FontBr_DiNo_DnColor = Color2

            Case ControlStateEnum.Hover_All
                FontBr_NoHo_UpColor = Color1
                FontBr_NoHo_DnColor = Color2
                FontBr_DoHo_UpColor = Color1
                FontBr_DoHo_DnColor = Color2
                FontBr_ChHo_UpColor = Color1
                FontBr_ChHo_DnColor = Color2
                FontBr_DiHo_UpColor = Color1
                FontBr_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal
                FontBr_NoHo_UpColor = Color1
                FontBr_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down
                FontBr_DoHo_UpColor = Color1
                FontBr_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked
                FontBr_ChHo_UpColor = Color1
                FontBr_ChHo_DnColor = Color2

            ' As in every gradient setter, this final case writes one pair only. With no Case Else
            ' after it, any other selector value returns without changing a font colour.
            Case ControlStateEnum.Hover_Disabled
                FontBr_DiHo_UpColor = Color1
                FontBr_DiHo_DnColor = Color2

        End Select

    End Sub

End Class
