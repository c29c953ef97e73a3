Partial Module TheCode

#Region "NEW USER CREATION METHODS"

    ''' <summary>
    ''' Builds the registration panel on first use, or resets its inputs on later calls. It then
    ''' hides the login panel for the listed Running values, validates once, shows the panel and
    ''' focuses the username box. Inputs are found again through CreateUser(name), so each Name used
    ''' in such a lookup must identify exactly one control in the panel, whatever its nesting.
    ''' </summary>
    Private Sub CreateNewUser()
        ' NewTextBox and NewComboBox are reused for every field and always hold the last one
        ' created. Each ValidationControl link below depends on that, so a link must be made
        ' before the variable is reassigned to the next field.
        Dim NewTextBox As TextBox
        ' NewComboBox has no value until the country combo is built. From then on it holds the
        ' most recent combo. Each combo-to-icon link reads it right after the shared icon is
        ' created, in the same way the text box links read NewTextBox.
        Dim NewComboBox As ComboBox
        ' TagObject is assigned only once, for the education radios. That single instance becomes
        ' the Tag of all four of them.
        Dim TagObject As TagClass
        ' HolderControl holds the top-level piece being built: the page header, a section holder,
        ' or one of the two bottom buttons. Each ItemControl is parented to it. A new section must
        ' reassign it before creating its first child, or that child lands in the previous section
        ' and is placed in that section's coordinates.
        Dim HolderControl As FlexControl
        ' ItemControl holds the child most recently created in the current section. Each
        ' validation icon is read back from it by the link line that follows, so no other child
        ' may be created between an icon and its link.
        Dim ItemControl As FlexControl

        ' The whole screen is built only on the first call; later calls go to the Else branch and
        ' reuse the same controls. So every AddHandler below runs once, and no handler is ever
        ' attached twice. Any input added to this branch needs a matching reset in the Else
        ' branch, or its value carries over into the next registration.
        If CreateUser Is Nothing Then
            'If there is no Create User object instantiated, Instantiate them.

            'The Create User Panel, the root of the Create User component package
            CreateUser = New FlexPanel With {.Parent = MainForm, .BackColor = Color.Transparent, .Dock = DockStyle.Fill, .Visible = False, .BackgroundImageLayout = ImageLayout.Stretch}

            'Create User Header
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "header", .ActAsLabel = True}
            ' The header runs across the full layout width. The three 1240-wide columns below
            ' start at 30, 1300 and 2570, and 2570 + 1240 + 30 = 3840. Every bound on this screen
            ' uses these same units.
            With HolderControl
                ' The page header is disabled and created with ActAsLabel, so it is drawn but
                ' takes no input. Its caption is chosen by a TextEnum value in TextID rather than
                ' by a literal string.
                .SetEnabled(False)
                .SetFlexBounds(New Rectangle(0, 0, 3840, 150))
                ' The frame, frame bed and face bed widths are all 0, so the page header has no
                ' border. The section holders below keep a 2 px frame, and their inner coordinates
                ' are offset by it.
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                ' The face bed is also 0 here. The availability button, the show-password button
                ' and the radios all set a 2 px face bed and frame bed instead.
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                ' Both gradient ends get the same fully opaque color (alpha 255). The same value
                ' frames the login, personal, contact, geographical and education holders, and
                ' fills the face of every section header, including the explanations header.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                ' Only the last two radius values are non-zero here. Each section header sets the
                ' first two to 18 and the others to 0, and each section holder rounds all four
                ' corners at 20.
                .SetRadius(New RadiusClass(0, 0, 50, 50))
                ' The lens effect is on for the headers, field and validation icons, radios and
                ' buttons. It is off for the holders, labels, explanations and the info text.
                .SetLensEffect(True)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.New_User)
                ' A 110 px icon at offset 20 leaves 20 px below it: 20 + 110 + 20 = 150, the
                ' header height. So the icon sits centered vertically in the header.
                .SetIconBounds(New Rectangle(20, 20, 110, 110))
                .TextID = TextProvider.TextEnum.New_User
                ' At 60 points this title has the largest font on the screen. Text box Tags use
                ' 40, the bottom buttons 36, explanations and the info text 26, section headers
                ' 24, and labels, radios and the two small buttons 18.
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
                ' The left padding of 150 is the icon's offset, its width and a 20 px gap: 20 +
                ' 110 + 20. The title therefore begins just after the icon and is fitted to a
                ' single line in the width that remains.
                .SetTextOrientation(New Padding(150, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                ' White text is set for every state. The section headers and both bottom buttons
                ' use white text as well.
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                ' Multi-language is turned on for controls whose caption comes from a TextEnum.
                ' The section holders, whose TextID is -1, and the icons, which show no text, turn
                ' it off.
                .SetMultiLanguage(True)
            End With

            'Create the first Login Information Container
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "login information holder", .ActAsLabel = True}
            ' Section holders, headers, labels, icons and explanations are created with ActAsLabel
            ' and SetEnabled(False). Only the text boxes, combos, radios and four buttons take
            ' input: availability check, show password, go back and proceed.
            With HolderControl
                ' The five section holders and the explanations holder are all tab stops with
                ' TabIndex 0. Giving one of them a different index moves that whole section in the
                ' tab order.
                .SetTabStop = True
                .TabIndex = 0
                ' The other section holders are also set to a downed shift of 0 and an unchecked
                ' state. Among the top-level pieces, only Go Back and Proceed use a downed shift
                ' of 1.
                .SetDownedShift(0)
                .SetChecked(False)
                .SetEnabled(False)
                ' Top-row holders are 514 high. Each of the two fields takes a 60 label, a 3 px
                ' gap, a 60 input row and a 103 explanation: 60 + 3 + 60 + 103 = 226. After the
                ' header ends at 60, that gives 60 + 2 × 226 = 512, plus the 2 px frame = 514. The
                ' second row then starts at 180 + 514 + 30 = 724, the same 30 px gap used between
                ' columns.
                .SetFlexBounds(New Rectangle(30, 180, 1240, 514))
                ' The inner layout steps around this 2 px frame. Children start at x 2 and y 2,
                ' and the last child of each top-row section ends 2 px above the holder's bottom
                ' edge, as in 512 + 2 = 514.
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                ' The frame takes the page header's color. The section header placed inside this
                ' holder uses the same value for its face.
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                ' The section face uses the same gray (242, 242, 242) that the availability and
                ' show-password buttons get for their Disabled state.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                ' The header child inside rounds its first two corners at 18, which is this radius
                ' of 20 less the 2 px frame.
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                ' The lens effect is off for every holder. Inside a section, only the header, the
                ' icons and the buttons carry it.
                .SetLensEffect(False)
                ' The holder shows no caption of its own. TextID is -1 rather than a TextEnum
                ' value, and the visible section title belongs to the header child created next.
                .TextID = -1
                .SetMultiLanguage(False)
            End With

            'Create the Login Information Header
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "login information header", .ActAsLabel = True}
            ' From here on, ItemControl children belong to the login holder, so their bounds are
            ' in the holder's coordinates. The x of 80 used by labels is measured from the
            ' holder's left edge, not from the screen.
            With ItemControl
                ' The header is inset by the 2 px frame: 2 + 1236 + 2 = 1240. It is 58 high, so it
                ' ends at 60, where the first label starts.
                .SetFlexBounds(New Rectangle(2, 2, 1236, 58))
                .SetEnabled(False)
                ' Frame and bed widths are 0 here, as on the page header. The only border near
                ' this header is the holder's own 2 px frame.
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                ' The header face repeats the page header color, so the frame, this header and the
                ' page header share one value.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                ' Only the first two corner radii are set, the reverse of the page header, which
                ' sets only the last two.
                .SetRadius(New RadiusClass(18, 18, 0, 0))
                .SetLensEffect(True)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Key_Icon)
                ' Inside the 58 px header, a 48 px icon at offset 5 leaves 5 px below it: 5 + 48 +
                ' 5 = 58.
                .SetIconBounds(New Rectangle(5, 5, 48, 48))
                .TextID = TextProvider.TextEnum.Login_Information
                ' Section titles use 24 points, against the page title's 60, and they use the same
                ' single-line fitting.
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                ' The left padding of 58 equals the icon box with its margins (5 + 48 + 5), so the
                ' title starts just past the icon. The other section headers and the explanations
                ' header repeat these numbers.
                .SetTextOrientation(New Padding(58, 0, 5, 5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
            End With

            'Create username Label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "username label", .ActAsLabel = True}
            With ItemControl
                ' Labels start at 60 and are 60 high. The input row below them starts 3 px later,
                ' at 123.
                .SetFlexBounds(New Rectangle(80, 60, 1158, 60))
                ' The label is disabled and its face is transparent, so it draws text over the
                ' holder's gray face and takes no input.
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' Labels set every radius to 0, as the explanations do. Holders, headers, icons
                ' and buttons round their corners.
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                ' Most fields use two TextEnum entries: this one for the label, and a matching
                ' Explanation entry for the text under the input.
                .TextID = TextProvider.TextEnum.CreateUser_UserName
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                ' A top padding of 10 with bottom alignment keeps the label text down against the
                ' input row. That row starts 3 px below the label's lower edge at 120.
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                ' This fully opaque color, (255, 0, 102), is shared by the labels, the FontColor
                ' in each TextBox Tag, the face of the availability and show-password buttons, and
                ' the checked and hovered radios. The explanations use (128, 128, 128).
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create username icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "username icon", .ActAsLabel = True}
            ' The field icon is a child of the login holder, like the label. Its y of 123 is the
            ' input row's y inside this holder.
            With ItemControl
                ' Icons sit in a 60 px gutter from x 10 to 70. Labels, inputs and explanations
                ' start at x 80, 10 px to their right.
                .SetFlexBounds(New Rectangle(10, 123, 60, 60))
                ' Field icons set all three border widths to 0, as the labels do. Only the image
                ' and its rounded lens area are drawn.
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                ' Icons are disabled like labels and get no handlers. They only display the image
                ' set on them.
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                ' A radius of 30 on every corner of a 60 × 60 box is half its side, so the box is
                ' fully rounded. The validation icons use the same numbers.
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' Field icons differ only in their IconEnum value and their y position. Each one
                ' sits at the y of its input row, not of its label.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.UserName_Blue)
                ' The image fills the whole 60 × 60 box with no margin. The 48 px header icons
                ' instead sit inside 5 px margins.
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create username holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "username holder", .ActAsLabel = True}
            ' This holder is the framed box around the username TextBox. The holder draws the
            ' border and the TextBox carries the text.
            With ItemControl
                ' The holder is a tab stop even though it is disabled and acts as a label. The
                ' TextBox inside sets its own TabStop and TabIndex too.
                .SetTabStop = True
                ' The password holder uses TabIndex 1, so it follows this one. Most other holders
                ' share 0, and WinForms then orders those by their position among the parent's
                ' children.
                .TabIndex = 0
                ' This box is 500 wide so that the validation icon fits at 590 (80 + 500 + 10) and
                ' the availability button at 660 (590 + 60 + 10).
                .SetFlexBounds(New Rectangle(80, 123, 500, 60))
                ' This 2 px black frame is the field's only visible border, because the TextBox
                ' inside is created with BorderStyle.None.
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                ' The holder is disabled, but the TextBox added below is a separate child that
                ' this method never disables, so typing still reaches it.
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                ' Input holders round their corners at 5, much less than the 20 of the section
                ' holders around them.
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                ' Input holders use a white face and a black frame in all states, which sets them
                ' apart from the gray section face around them.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' From here NewTextBox refers to the username box. It keeps that value until the
                ' password box replaces it further down.
                NewTextBox = New TextBox
                With NewTextBox
                    ' The TextBox is a child of this holder, not of the section, so it sits three
                    ' levels below CreateUser: panel, section holder, input holder.
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser username"
                    ' TabStop and TabIndex 0 order the box only among the holder's own children,
                    ' where it is alone. Its place in the wider tab order comes from the holders
                    ' above it.
                    .TabStop = True
                    .TabIndex = 0
                    ' The Tag bounds leave a 5 px margin inside the 500 × 60 holder: 5 + 490 + 5 =
                    ' 500 and 5 + 50 + 5 = 60. The Name above is the key used later to find this
                    ' box, both in the reset branch and for the initial focus.
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 490, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    ' This limits typed input only; text assigned from code is not cut to 50.
                    .MaxLength = 50
                    ' This handler is attached once, at first build. Clearing the text on a later
                    ' visit raises this event too, so the reset branch wraps its clears in
                    ' SkipValidate.
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                ' The box is added to the holder's TextBoxCollection after its Tag and TextChanged
                ' handler are in place. The Tag's ValidationControl is still empty here; it is set
                ' once the icon has been built.
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create username validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "username validation icon", .ActAsLabel = True}
            ' The validation icon is a separate child to the right of the input. It shares the
            ' input's y of 123 and its height of 60.
            With ItemControl
                .SetFlexBounds(New Rectangle(590, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                ' The validation icon is disabled and has no handler. It only shows whichever
                ' image is set on it.
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                ' Validation icons use the same 60 px box and 30 px radius as the field icons in
                ' the left gutter.
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' The icon starts as None, and this method sets no other image on it. The TagClass
                ' link built next is what connects the TextBox to this icon.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' NewTextBox still points at the username box created above, and ItemControl now holds
            ' the icon just built. This line must therefore come after the icon exists and before
            ' NewTextBox is reused. Each input reaches its own icon through
            ' TagClass.ValidationControl.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create check username availability button
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "check username availability"}
            ' Unlike the other pieces of this row, this one is not created with ActAsLabel and has
            ' a Clicked handler, so it is the only interactive control beside the username box. It
            ' also defines its own face for the Disabled state.
            With ItemControl
                ' The availability button ends at 660 + 566 = 1226, inside the 1238 px between the
                ' holder's frames.
                .SetFlexBounds(New Rectangle(660, 123, 566, 60))
                ' The button has no frame. Its outline comes from the 2 px frame bed and face bed
                ' set below, in black and white.
                .SetFrameWidth(0)
                ' The button corners use radius 5, the same as the input holder beside it, so the
                ' whole row has matching corners.
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                ' A separate face is given for the Disabled state after the face for all states.
                ' The show-password button repeats this pair in the same order.
                .SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetFaceBedWidth(2)
                .SetFrameBedWidth(2)
                ' The frame bed is black and the face bed white in every state. The education
                ' radios use the same black and white pair.
                .SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .TextID = TextProvider.TextEnum.CreateUser_CheckAvailability
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                ' A padding of 5 on every side, with centered text, keeps the caption inside the
                ' 566 × 60 button with 5 px to spare at each edge.
                .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
                ' The availability check runs only on this click, not on every keystroke; typing
                ' goes through ValidateCreateUser instead.
                AddHandler .Clicked, AddressOf CheckUserNameAvailability
            End With

            'Create username explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "username explanation", .ActAsLabel = True}
            ' The explanation is a child of the login holder. It starts directly under the input
            ' row, at 123 + 60 = 183, with no gap.
            With ItemControl
                ' This explanation runs from 183 to 286, where the password label starts; the
                ' password block then repeats the same 226 px pattern.
                .SetFlexBounds(New Rectangle(80, 183, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_UserNameExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                ' NoScale keeps the 26-point size instead of shrinking the text into the 103 px
                ' height. Justify spreads each line across the width, and the right padding of 20
                ' keeps the text off the holder's right edge.
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                ' Every field explanation uses (128, 128, 128). The labels above use (255, 0,
                ' 102), so the two kinds of text stay distinct.
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create password Alias Label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "password label", .ActAsLabel = True}
            ' The password block repeats the username block shifted down by 226: the label moves
            ' from 60 to 286, the input from 123 to 349, and the explanation from 183 to 409.
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 286, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_Password
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create password icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "password icon", .ActAsLabel = True}
            With ItemControl
                ' The icon's y of 349 is the label top plus the label height plus the gap: 286 +
                ' 60 + 3.
                .SetFlexBounds(New Rectangle(10, 349, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Password_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create password holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "password holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 1
                ' The password box has the same 500 px width as the username box. So its
                ' validation icon and side button line up with the ones above, at x 590 and 660.
                .SetFlexBounds(New Rectangle(80, 349, 500, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox now switches to the password box. The username link was already made,
                ' so reassigning the variable leaves that link in place.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser password"
                    ' The password is masked by default.
                    .UseSystemPasswordChar = True
                    .TabStop = True
                    .TabIndex = 0
                    ' Same 5 px inset as the username box.
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 490, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    ' The password accepts 50 typed characters, the limit shared by every other
                    ' text box except the school name.
                    .MaxLength = 50
                    ' Typing in the password box runs ValidateCreateUser, just as typing in the
                    ' username box does.
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create password validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "password validation icon", .ActAsLabel = True}
            With ItemControl
                ' This icon lines up in the same column as the username icon, at x 590, and sits
                ' on the password row at y 349.
                .SetFlexBounds(New Rectangle(590, 349, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' Here NewTextBox still refers to the password box and ItemControl to the icon just
            ' built. This link therefore pairs the password field with its own icon.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create Show Password button
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "showpassword"}
            ' Like the availability button, this control is not created with ActAsLabel and has
            ' mouse handlers attached. Its y of 349 matches the password row.
            With ItemControl
                ' The show-password button ends at 660 + 530 = 1190.
                .SetFlexBounds(New Rectangle(660, 349, 530, 60))
                .SetFrameWidth(0)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                ' The show-password face repeats the availability button's values for the normal
                ' and Disabled states, so the two side buttons of this section look alike.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetFaceBedWidth(2)
                .SetFrameBedWidth(2)
                .SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .TextID = TextProvider.TextEnum.Show_Password
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                ' A padding of 5 with centered text fits the caption into the 530 × 60 button,
                ' which is 36 px narrower than the 566 px availability button.
                .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
                ' ShowCreateUserPassword runs on press and HideCreateUserPassword on release, so
                ' the password is unmasked only while the button is held down.
                AddHandler .LeftMouseButtonDown, AddressOf ShowCreateUserPassword
                AddHandler .LeftMouseButtonUp, AddressOf HideCreateUserPassword
                AddHandler .TextChanged, AddressOf ValidateCreateUser
            End With

            'Create password explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "password explanation", .ActAsLabel = True}
            ' The password explanation uses the same styling as the username explanation. Only its
            ' y of 409 and its TextEnum differ.
            With ItemControl
                ' This explanation ends at 409 + 103 = 512, the last content line before the 2 px
                ' bottom frame.
                .SetFlexBounds(New Rectangle(80, 409, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_PasswordExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create Personal Information holder
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "personal information holder", .ActAsLabel = True}
            ' HolderControl is reassigned here. Every child created from now until the contact
            ' holder belongs to the personal section and is placed in its coordinates.
            With HolderControl
                .SetTabStop = True
                .TabIndex = 0
                .SetDownedShift(0)
                .SetChecked(False)
                .SetEnabled(False)
                ' This is the second column: 30 + 1240 + 30 = 1300. It has the same 514 height and
                ' the same field pattern as the login section.
                .SetFlexBounds(New Rectangle(1300, 180, 1240, 514))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                ' The frame again uses the page header color. Among the holders, only the
                ' explanations holder uses a different frame color.
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetLensEffect(False)
                .TextID = -1
                .SetMultiLanguage(False)
            End With

            'Create Personal Information Header
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "personal information header", .ActAsLabel = True}
            ' The section header reuses the login header's numbers: bounds 2, 2, 1236, 58, radii
            ' 18, 18, 0, 0, icon at 5, 5, 48, 48 and left padding 58. Only the icon and the
            ' TextEnum change.
            With ItemControl
                .SetFlexBounds(New Rectangle(2, 2, 1236, 58))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetRadius(New RadiusClass(18, 18, 0, 0))
                .SetLensEffect(True)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Personal_Info)
                .SetIconBounds(New Rectangle(5, 5, 48, 48))
                .TextID = TextProvider.TextEnum.Personal_Information
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                .SetTextOrientation(New Padding(58, 0, 5, 5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
            End With

            'Create namesurname Label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "namesurname label", .ActAsLabel = True}
            ' The personal fields start at the same y values as the login fields (label 60, input
            ' 123, explanation 183), because each section's coordinates begin at its own holder.
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 60, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_NameSurname
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create namesurname icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "namesurname icon", .ActAsLabel = True}
            With ItemControl
                ' The icon sits in the same 60 px gutter at x 10 as in the login section. Only the
                ' IconEnum differs.
                .SetFlexBounds(New Rectangle(10, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.NameSurname_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create namesurname holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "namesurname holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                ' Both personal holders use TabIndex 0. In the login section, the password holder
                ' alone uses 1.
                .TabIndex = 0
                ' This input is wider than the login inputs because the column has no side button:
                ' 80 + 1036 = 1116. Its validation icon sits 10 px later, at 1126.
                .SetFlexBounds(New Rectangle(80, 123, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the name box. The password link above has already been
                ' made, so reusing the variable leaves it intact.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser namesurname"
                    .TabStop = True
                    .TabIndex = 0
                    ' 5 + 1026 + 5 = 1036, the holder width.
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create namesurname validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "namesurname validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' Here NewTextBox is the name box and ItemControl its icon at x 1126. This link pairs
            ' them before NewTextBox is reused for the nickname.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create namesurname explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "namesurname explanation", .ActAsLabel = True}
            With ItemControl
                ' The name explanation runs from 183 to 286 in this holder, the same span as the
                ' username explanation in the login section.
                .SetFlexBounds(New Rectangle(80, 183, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_NameSurnameExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create NickName Label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "nickname label", .ActAsLabel = True}
            With ItemControl
                ' The nickname label starts at 286, where the name explanation ends, and opens the
                ' second 226 px block of this section.
                .SetFlexBounds(New Rectangle(80, 286, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_NickName
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create nickname icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "nickname icon", .ActAsLabel = True}
            With ItemControl
                ' The icon's 349 is the nickname label's top plus 60 plus the 3 px gap: 286 + 63.
                .SetFlexBounds(New Rectangle(10, 349, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.NickName_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create nickname holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "nickname holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' The nickname box has the same 1036 width as the name box, so its icon also lands
                ' at x 1126: 80 + 1036 + 10.
                .SetFlexBounds(New Rectangle(80, 349, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the nickname box, after the name box has been linked.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser nickname"
                    .TabStop = True
                    .TabIndex = 0
                    ' The Tag bounds are 1026 × 50: the holder's 1036 × 60 less 5 px on each side,
                    ' as for the name box.
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create nickname validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "nickname validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 349, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The nickname box is linked to the icon just built at y 349, before the contact
            ' section reuses NewTextBox.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create nickname explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "nickname explanation", .ActAsLabel = True}
            With ItemControl
                ' This explanation ends at 409 + 103 = 512, and the 2 px frame then closes the 514
                ' px holder.
                .SetFlexBounds(New Rectangle(80, 409, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_NickNameExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create Contact Information holder
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "contact information holder", .ActAsLabel = True}
            ' HolderControl is reassigned to the contact section. Children created from here until
            ' the geographical holder belong to it.
            With HolderControl
                .SetTabStop = True
                .TabIndex = 0
                .SetDownedShift(0)
                .SetChecked(False)
                .SetEnabled(False)
                ' This is the third column: 1300 + 1240 + 30 = 2570. It ends at 3810, leaving the
                ' same 30 px margin to 3840.
                .SetFlexBounds(New Rectangle(2570, 180, 1240, 514))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetLensEffect(False)
                .TextID = -1
                .SetMultiLanguage(False)
            End With

            'Create Contact Information Header
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "contact information header", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(2, 2, 1236, 58))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetRadius(New RadiusClass(18, 18, 0, 0))
                .SetLensEffect(True)
                ' The contact header differs from the other section headers only in its icon and
                ' its TextEnum.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Contact_Info)
                .SetIconBounds(New Rectangle(5, 5, 48, 48))
                .TextID = TextProvider.TextEnum.Contact_Information
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                .SetTextOrientation(New Padding(58, 0, 5, 5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
            End With

            'Create phone number label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "phonenumber label", .ActAsLabel = True}
            With ItemControl
                ' The phone label starts at 60, which is the header's top of 2 plus its height of
                ' 58.
                .SetFlexBounds(New Rectangle(80, 60, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_PhoneNumber
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create phone number icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "phonenumber icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(10, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Phone_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create phone number holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "phonenumber holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(80, 123, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the phone box. The nickname box in the previous section
                ' was linked before this point.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    ' This method sets only MaxLength and a TextChanged handler on the phone box,
                    ' with no character filter. What it accepts is decided in ValidateCreateUser.
                    .Name = "newuser phonenumber"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create phone number validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "phonenumber validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The phone box is linked to its icon at y 123 before NewTextBox is reused for the
            ' e-mail box.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create phone number explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "phonenumber explanation", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 183, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_PhoneNumberExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create Email Address Label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "email label", .ActAsLabel = True}
            With ItemControl
                ' The e-mail label repeats the nickname label's y of 286, one column further
                ' right.
                .SetFlexBounds(New Rectangle(80, 286, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_EmailAddress
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create email address icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "email icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(10, 349, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Email_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create email address holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "email holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(80, 349, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the e-mail box, the last text box in the top row of
                ' sections.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser email"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create email address validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "email validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 349, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The e-mail box is linked to the icon at y 349, the last link made in the top row of
            ' sections.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create Email explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "email explanation", .ActAsLabel = True}
            With ItemControl
                ' The e-mail explanation ends at 512, which closes the contact section inside its
                ' 2 px frame.
                .SetFlexBounds(New Rectangle(80, 409, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_EmailAddressExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create geographical information holder
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "geographical information holder", .ActAsLabel = True}
            ' HolderControl moves to the geographical section in the second row. Its children use
            ' this holder's coordinates, so their y values start again at 60.
            With HolderControl
                .SetTabStop = True
                .TabIndex = 0
                .SetDownedShift(0)
                .SetChecked(False)
                .SetEnabled(False)
                ' The second row starts at 724 under the first column. It is 1176 high, so it ends
                ' at 1900, 30 px above the buttons at 1930.
                .SetFlexBounds(New Rectangle(30, 724, 1240, 1176))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetLensEffect(False)
                .TextID = -1
                .SetMultiLanguage(False)
            End With

            'Create geographical information Header
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "geographical information header", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(2, 2, 1236, 58))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetRadius(New RadiusClass(18, 18, 0, 0))
                .SetLensEffect(True)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Nav_Icon)
                .SetIconBounds(New Rectangle(5, 5, 48, 48))
                .TextID = TextProvider.TextEnum.Geo_Information
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                .SetTextOrientation(New Padding(58, 0, 5, 5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
            End With

            'Create country label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "country label", .ActAsLabel = True}
            With ItemControl
                ' The country label keeps the standard first-row y of 60 under the section header.
                .SetFlexBounds(New Rectangle(80, 60, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_Country
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create country icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "country icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(10, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Country_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create country combo holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "country combo holder", .ActAsLabel = True}
            ' The combo holder is built like a text box holder: white face, 2 px black frame,
            ' width 1036 and radius 5.
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' Each geographic field stacks two inputs: a combo at 123 and a free-text box 70
                ' lower, at 193 (60 high plus a 10 px gap). Each such block is 60 + 3 + 60 + 10 +
                ' 60 + 103 = 296 px, so the state and city labels fall at 356 and 652.
                .SetFlexBounds(New Rectangle(80, 123, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewComboBox gets its first value here. From now on the paired links read it.
                NewComboBox = New ComboBox
                With NewComboBox
                    .Parent = ItemControl
                    .Name = "newuser countrycombo"
                    .TabStop = True
                    .TabIndex = 0
                    ' DropDownList limits the combo's text to listed items. The free-text box
                    ' below is the only place in this field where a value outside the list can be
                    ' typed.
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    ' Auto-complete draws only on the combo's own items, so it has nothing to
                    ' offer until the list is filled. This method never fills it.
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    ' The combo bounds are 47 high, against the 50 used by text boxes.
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 47), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40}
                    ' SelectionChangeCommitted is raised only when the user picks an item, not
                    ' when the selection or the data source is changed from code. So filling or
                    ' releasing this list does not run validation. DropDownList allows only listed
                    ' items, and auto-complete moves among those items as the user types.
                    AddHandler .SelectionChangeCommitted, AddressOf ValidateCreateUser
                End With
                ' The combo goes into ComboBoxCollection, which is separate from the
                ' TextBoxCollection used for text boxes.
                .ComboBoxCollection.Add(NewComboBox)
            End With

            'Create country text holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "country text holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(80, 193, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the country text box while NewComboBox still holds the
                ' country combo. Both can then be linked once the shared icon is built.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser countryname"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    ' The country text box validates on TextChanged and the combo above it on
                    ' SelectionChangeCommitted. Both events lead to the same handler.
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create country validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "country validation icon", .ActAsLabel = True}
            With ItemControl
                ' The shared icon sits on the combo's row at y 123, not on the text box row at
                ' 193.
                .SetFlexBounds(New Rectangle(1126, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' Here NewTextBox and NewComboBox still hold the country controls. Both are linked to
            ' the same icon, so the list choice and the free-text entry share one validation
            ' marker.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl
            CType(NewComboBox.Tag, TagClass).ValidationControl = ItemControl

            'Create country explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "country explanation", .ActAsLabel = True}
            With ItemControl
                ' This explanation starts where the text box ends (193 + 60 = 253) and ends at
                ' 356, where the state label begins.
                .SetFlexBounds(New Rectangle(80, 253, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_CountryExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create state label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "state label", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 356, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_State
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create state icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "state icon", .ActAsLabel = True}
            With ItemControl
                ' The state icon's 419 is the state label's 356 plus 60 plus the 3 px gap.
                .SetFlexBounds(New Rectangle(10, 419, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Province_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create state combo holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "state combo holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(80, 419, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewComboBox switches to the state combo. The country combo was linked before
                ' this point.
                NewComboBox = New ComboBox
                With NewComboBox
                    .Parent = ItemControl
                    .Name = "newuser statecombo"
                    .TabStop = True
                    .TabIndex = 0
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    ' Combo Tags, here and for the country, city and school combos, set no
                    ' FontColor, unlike the text box Tags, and their bounds are 47 high instead of
                    ' 50.
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 47), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40}
                    ' As with country, only a user's pick raises SelectionChangeCommitted, so code
                    ' changes to the state list do not validate.
                    AddHandler .SelectionChangeCommitted, AddressOf ValidateCreateUser
                End With
                .ComboBoxCollection.Add(NewComboBox)
            End With

            'Create state text holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "state text holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' The state text row is 70 px below the combo row: 419 + 60 + 10 = 489. The
                ' country fields use the same step.
                .SetFlexBounds(New Rectangle(80, 489, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the state text box while NewComboBox holds the state
                ' combo, so both are ready for the paired links.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser statename"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create state validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "state validation icon", .ActAsLabel = True}
            With ItemControl
                ' The shared state icon sits on the combo row at y 419.
                .SetFlexBounds(New Rectangle(1126, 419, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' Same pairing as for country: the state text box and the state combo report to one
            ' icon.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl
            CType(NewComboBox.Tag, TagClass).ValidationControl = ItemControl

            'Create state explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "state explanation", .ActAsLabel = True}
            With ItemControl
                ' This explanation ends at 549 + 103 = 652, the city label's top.
                .SetFlexBounds(New Rectangle(80, 549, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_StateExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create city label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "city label", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 652, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_City
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create city icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "city icon", .ActAsLabel = True}
            With ItemControl
                ' The city icon's 715 is the city label's 652 plus 60 plus 3.
                .SetFlexBounds(New Rectangle(10, 715, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.City_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create city combo holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "city combo holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(80, 715, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewComboBox switches to the city combo. The state combo was linked above.
                NewComboBox = New ComboBox
                With NewComboBox
                    .Parent = ItemControl
                    .Name = "newuser citycombo"
                    .TabStop = True
                    .TabIndex = 0
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 47), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40}
                    ' Only a user's pick of a city raises this event.
                    AddHandler .SelectionChangeCommitted, AddressOf ValidateCreateUser
                End With
                .ComboBoxCollection.Add(NewComboBox)
            End With

            'Create city text holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "city text holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' The city text row is 70 px below the city combo: 715 + 70 = 785.
                .SetFlexBounds(New Rectangle(80, 785, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the city text box, which is paired with the city combo
                ' once the icon below exists.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser cityname"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create city validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "city validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 715, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' Same pairing again for the city text box and city combo.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl
            CType(NewComboBox.Tag, TagClass).ValidationControl = ItemControl

            'Create city explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "city explanation", .ActAsLabel = True}
            With ItemControl
                ' This explanation ends at 845 + 103 = 948, where the time zone label starts.
                .SetFlexBounds(New Rectangle(80, 845, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_CityExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create timezone label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "timezone label", .ActAsLabel = True}
            With ItemControl
                ' The time zone label starts at 948, where the city explanation ends.
                .SetFlexBounds(New Rectangle(80, 948, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.Timezone
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create timezone icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "timezone icon", .ActAsLabel = True}
            With ItemControl
                ' The icon's 1011 is the time zone label's 948 plus 60 plus 3.
                .SetFlexBounds(New Rectangle(10, 1011, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Timezone_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create timezone combo holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "timezone holder", .ActAsLabel = True}
            ' Unlike the other geographic fields, the time zone has only a text holder, with no
            ' combo above it.
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' The time zone has a single input row, so its explanation follows straight at
                ' 1011 + 60 = 1071. It ends at 1174, and with the 2 px frame that gives the holder
                ' height of 1176.
                .SetFlexBounds(New Rectangle(80, 1011, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the time zone box. NewComboBox still holds the city
                ' combo, but no combo link is made for this field.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser timezone"
                    .TabStop = True
                    .TabIndex = 0
                    ' The time zone is read once, from the local machine, at first build. The box
                    ' is disabled so the user cannot edit it, and the Else branch never clears it,
                    ' so later visits keep this value. Text is set before the TextChanged handler
                    ' is attached, so this assignment does not call ValidateCreateUser. MaxLength
                    ' only limits typing, so a display name longer than 50 characters is kept in
                    ' full.
                    .Text = TimeZoneInfo.Local.DisplayName
                    .Enabled = False
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                ' The disabled time zone box is still added to the holder's TextBoxCollection,
                ' like the editable boxes.
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create timezone validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "timezone validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 1011, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' This icon starts as a check mark rather than None, because its value is filled
                ' in at build and the user cannot change it.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The time zone box is linked to the icon that starts with a check mark.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create timezone explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "timezone explanation", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 1071, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_TimezoneExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create education information holder
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "education information holder", .ActAsLabel = True}
            ' HolderControl moves to the education section, the middle column of the second row.
            With HolderControl
                .SetTabStop = True
                .TabIndex = 0
                .SetDownedShift(0)
                .SetChecked(False)
                .SetEnabled(False)
                ' This holder is 950 high: its last explanation ends at 845 + 103 = 948, plus the
                ' 2 px frame.
                .SetFlexBounds(New Rectangle(1300, 724, 1240, 950))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetLensEffect(False)
                .TextID = -1
                .SetMultiLanguage(False)
            End With

            'Create education information Header
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "education information header", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(2, 2, 1236, 58))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetRadius(New RadiusClass(18, 18, 0, 0))
                .SetLensEffect(True)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.StudentCap_Icon)
                .SetIconBounds(New Rectangle(5, 5, 48, 48))
                .TextID = TextProvider.TextEnum.Education_Information
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                .SetTextOrientation(New Padding(58, 0, 5, 5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
            End With

            'Create education status label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "education status label", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 60, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_EducationStatus
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create education status icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "education status icon", .ActAsLabel = True}
            With ItemControl
                ' The education status icon is at y 123, the top of the two-row radio block it
                ' belongs to.
                .SetFlexBounds(New Rectangle(10, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Education_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create education status flex holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "education status flex holder", .ActAsLabel = True}
            ' This holder only groups the four radios. Its frame width is 0, so each radio's own
            ' beds give the outlines.
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' This holder is 130 high to hold two rows of radio buttons: 60 + 10 + 60. It has
                ' no frame of its own, only a transparent face.
                .SetFlexBounds(New Rectangle(80, 123, 1036, 130))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)

                ' The radios are created without a variable and are reached later only by name.
                ' All four use the radio group name "education status", and that string must be
                ' identical on each.
                With New FlexControl
                    ' Each radio is parented to the flex holder, so its bounds are measured inside
                    ' the 1036 × 130 block, not inside the section.
                    .Parent = ItemControl
                    .Name = "newuser student"
                    .SetCheckedShift(0)
                    .SetDownedShift(0)
                    ' The control type is set to Radio before the group name is assigned, and all
                    ' four radios follow that order.
                    .SetControlType(FlexControl.ControlTypeEnum.Radio)
                    .SetRadioGroup("education status")
                    ' The radios form two columns of 513 with a 10 px gap: 513 + 10 + 513 = 1036,
                    ' the holder width.
                    .SetFlexBounds(New Rectangle(0, 0, 513, 60))
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetFrameWidth(0)
                    ' The radio's 2 px frame bed and face bed get the black and white pair that
                    ' the availability button also uses.
                    .SetFrameBedWidth(2)
                    .SetFaceBedWidth(2)
                    ' The face is set for all states first, then again for Hover_All and Checked
                    ' with the label color. All four radios follow this order.
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 212, 212, 212), Color.FromArgb(255, 212, 212, 212))
                    .SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = TextProvider.TextEnum.Student
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                    .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                    .SetMultiLanguage(True)
                    ' Each radio calls ValidateCreateUser on CheckedChanged. The reset branch
                    ' unchecks all of them while SkipValidate is True.
                    AddHandler .CheckedChanged, AddressOf ValidateCreateUser
                End With

                ' The graduate radio repeats the student radio's settings, apart from its Name,
                ' TextEnum and position.
                With New FlexControl
                    .Parent = ItemControl
                    .Name = "newuser graduate"
                    .SetCheckedShift(0)
                    .SetDownedShift(0)
                    .SetControlType(FlexControl.ControlTypeEnum.Radio)
                    .SetRadioGroup("education status")
                    ' This radio is in the second column of the first row, at x 523.
                    .SetFlexBounds(New Rectangle(523, 0, 513, 60))
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(2)
                    .SetFaceBedWidth(2)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 212, 212, 212), Color.FromArgb(255, 212, 212, 212))
                    .SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = TextProvider.TextEnum.Graduate
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                    .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                    .SetMultiLanguage(True)
                    AddHandler .CheckedChanged, AddressOf ValidateCreateUser
                End With

                ' The teacher radio repeats the same settings and opens the second row.
                With New FlexControl
                    .Parent = ItemControl
                    .Name = "newuser teacher"
                    .SetCheckedShift(0)
                    .SetDownedShift(0)
                    .SetControlType(FlexControl.ControlTypeEnum.Radio)
                    .SetRadioGroup("education status")
                    ' This radio starts the second row at y 70, which is 60 + 10.
                    .SetFlexBounds(New Rectangle(0, 70, 513, 60))
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(2)
                    .SetFaceBedWidth(2)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 212, 212, 212), Color.FromArgb(255, 212, 212, 212))
                    .SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = TextProvider.TextEnum.Teacher
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                    .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                    .SetMultiLanguage(True)
                    AddHandler .CheckedChanged, AddressOf ValidateCreateUser
                End With

                With New FlexControl
                    .Parent = ItemControl
                    .Name = "newuser nostudent"
                    .SetCheckedShift(0)
                    .SetControlType(FlexControl.ControlTypeEnum.Radio)
                    .SetRadioGroup("education status")
                    ' This radio is in the second column of the second row.
                    .SetFlexBounds(New Rectangle(523, 70, 513, 60))
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(2)
                    .SetFaceBedWidth(2)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 212, 212, 212), Color.FromArgb(255, 212, 212, 212))
                    .SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = TextProvider.TextEnum.No_Student
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                    .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                    .SetMultiLanguage(True)
                    AddHandler .CheckedChanged, AddressOf ValidateCreateUser
                End With

            End With

            'Create education validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "education validation icon", .ActAsLabel = True}
            ' A single icon serves the whole radio group. It sits at y 123, next to the first row
            ' of radios.
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 123, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' All four radio buttons share this one TagClass instance. They all point to the same
            ' icon, and a change made through one radio's Tag is seen by the other three. The
            ' radios were built without a variable, so they are reached here by name only; these
            ' four names must match the ones given to the radios above.
            TagObject = New TagClass With {.ValidationControl = ItemControl}
            ' The radios get their Tag only here, after the icon exists; the With blocks that
            ' built them set none. Each lookup goes through CreateUser, because no variable kept
            ' the radios.
            CreateUser("newuser student").Tag = TagObject
            CreateUser("newuser graduate").Tag = TagObject
            CreateUser("newuser teacher").Tag = TagObject
            CreateUser("newuser nostudent").Tag = TagObject

            'Create education explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "education explanation", .ActAsLabel = True}
            With ItemControl
                ' Below the 130-high radio block (123 + 130 = 253), the school field follows the
                ' same stacked combo-and-text pattern as the geographic fields.
                .SetFlexBounds(New Rectangle(80, 253, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_EducationExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create school label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "school label", .ActAsLabel = True}
            With ItemControl
                ' The school label at 356 follows the explanation that ends at 253 + 103 = 356.
                .SetFlexBounds(New Rectangle(80, 356, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_School
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create school icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "school icon", .ActAsLabel = True}
            With ItemControl
                ' The school icon's 419 is 356 + 60 + 3.
                .SetFlexBounds(New Rectangle(10, 419, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.School_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create school combo holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "school combo holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(80, 419, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewComboBox switches to the school combo, the last combo created on the screen.
                NewComboBox = New ComboBox
                With NewComboBox
                    .Parent = ItemControl
                    .Name = "newuser schoolcombo"
                    .TabStop = True
                    .TabIndex = 0
                    .DropDownStyle = ComboBoxStyle.DropDownList
                    .AutoCompleteSource = AutoCompleteSource.ListItems
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 47), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40}
                    ' Only a user's pick of a school raises this event.
                    AddHandler .SelectionChangeCommitted, AddressOf ValidateCreateUser
                End With
                .ComboBoxCollection.Add(NewComboBox)
            End With

            'Create school text holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "school text holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' The school text box sits 70 px below the combo, at 419 + 70 = 489.
                .SetFlexBounds(New Rectangle(80, 489, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the school text box. It is paired with the school combo
                ' after the icon below is built.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser schoolname"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    ' School names accept up to 250 typed characters, the only field on this
                    ' screen above 50.
                    .MaxLength = 250
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create school validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "school validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 419, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The school text box and school combo share this icon, as the geographic pairs do.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl
            CType(NewComboBox.Tag, TagClass).ValidationControl = ItemControl

            'Create school explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "school explanation", .ActAsLabel = True}
            With ItemControl
                ' This explanation ends at 549 + 103 = 652, where the grade and class label
                ' starts.
                .SetFlexBounds(New Rectangle(80, 549, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_SchoolExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Create grade class label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "grade class label", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 652, 1158, 60))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_GradeClass
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetMultiLanguage(True)
            End With

            'Create grade icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "grade icon", .ActAsLabel = True}
            With ItemControl
                ' The grade icon's 715 is 652 + 60 + 3.
                .SetFlexBounds(New Rectangle(10, 715, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Grade_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create grade text holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "grade text holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' Grade and class each have one text row, 70 px apart (715 and 785), with separate
                ' icons and one shared explanation at 845.
                .SetFlexBounds(New Rectangle(80, 715, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the grade box. NewComboBox still holds the school combo,
                ' but grade and class link only text boxes.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser grade"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create grade validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "grade validation icon", .ActAsLabel = True}
            With ItemControl
                ' The grade validation icon sits on the grade row at 715.
                .SetFlexBounds(New Rectangle(1126, 715, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The grade box is linked to its own icon, which it does not share with the class box.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create class icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "class icon", .ActAsLabel = True}
            ' The class field has no label of its own. It shares the grade and class label above
            ' and gets only an icon at 785.
            With ItemControl
                .SetFlexBounds(New Rectangle(10, 785, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Class_Blue)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            'Create class text holder
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "class text holder", .ActAsLabel = True}
            With ItemControl
                .SetTabStop = True
                .TabIndex = 0
                ' The class holder at 785 is 70 px below the grade holder.
                .SetFlexBounds(New Rectangle(80, 785, 1036, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)

                ' NewTextBox switches to the class box, the last text box created on the screen.
                NewTextBox = New TextBox
                With NewTextBox
                    .Parent = ItemControl
                    .BorderStyle = BorderStyle.None
                    .Name = "newuser class"
                    .TabStop = True
                    .TabIndex = 0
                    .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 1026, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf ValidateCreateUser
                End With
                .TextBoxCollection.Add(NewTextBox)
            End With

            'Create class validation icon
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "class validation icon", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(1126, 785, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.None)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With
            ' The class box is linked to the second icon at 785, so grade and class each have
            ' their own icon.
            CType(NewTextBox.Tag, TagClass).ValidationControl = ItemControl

            'Create grade class explanation
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "grade class explanation", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(80, 845, 1158, 103))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.CreateUser_GradeClassExplanation
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetTextOrientation(New Padding(0, 0, 20, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .SetMultiLanguage(True)
            End With

            'Group all explanations in a single holder
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "explanations holder", .ActAsLabel = True}
            ' HolderControl moves to the explanations holder, the third column of the second row.
            ' It holds only a header and one text block, with no inputs.
            With HolderControl
                .SetTabStop = True
                .TabIndex = 0
                .SetDownedShift(0)
                .SetChecked(False)
                .SetEnabled(False)
                ' This holder has the same place and size as the geographical holder, but in the
                ' third column: x 2570, y 724, 1240 × 1176.
                .SetFlexBounds(New Rectangle(2570, 724, 1240, 1176))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                ' The frame here uses the label color (255, 0, 102), instead of the page header
                ' color that frames the five section holders.
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetLensEffect(False)
                .TextID = -1
                .SetMultiLanguage(False)
            End With

            'Create explanations Header
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "explanations header", .ActAsLabel = True}
            With ItemControl
                .SetFlexBounds(New Rectangle(2, 2, 1236, 58))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetRadius(New RadiusClass(18, 18, 0, 0))
                .SetLensEffect(True)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Info_Icon)
                .SetIconBounds(New Rectangle(5, 5, 48, 48))
                .TextID = TextProvider.TextEnum.BasicInfo_Title
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                .SetTextOrientation(New Padding(58, 0, 5, 5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetMultiLanguage(True)
            End With

            'Create info label
            ItemControl = New FlexControl With {.Parent = HolderControl, .Name = "info label", .ActAsLabel = True}
            With ItemControl
                ' This text fills the holder under the header, down to 58 + 1114 = 1172.
                .SetFlexBounds(New Rectangle(2, 58, 1236, 1114))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = TextProvider.TextEnum.BasicInfo_Text
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                ' Unlike the field explanations, which use NoScale, this text is scaled to fit its
                ' whole area.
                .SetTextOrientation(New Padding(50), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 1.0)
                ' The info text is black (0, 0, 0), unlike the gray field explanations.
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0))
                .SetMultiLanguage(True)
            End With

            'Create button Go Back
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "go back"}
            ' HolderControl now holds the Go Back button, a direct child of CreateUser. It is not
            ' created with ActAsLabel and gets a Clicked handler.
            With HolderControl
                ' Only the two bottom buttons are given the Button control type. The availability
                ' and show-password buttons set no control type.
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                ' The buttons form the bottom row: 1930 + 200 = 2130. Go Back sits under the first
                ' column and Proceed under the third.
                .SetFlexBounds(New Rectangle(30, 1930, 1240, 200))
                ' A downed shift of 1 is used only by these two buttons.
                .SetDownedShift(1)
                ' This 30 px frame is far wider than the 2 px frames elsewhere. The text padding
                ' of 40 below is larger than it.
                .SetFrameWidth(30)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 252, 252, 252), Color.FromArgb(255, 242, 242, 242))
                ' Chrome is on only for these two buttons. Every other control here calls
                ' SetFrameChromeEffect(False).
                .SetFrameChromeEffect(True)
                .SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 32, 32, 32), Color.FromArgb(255, 0, 0, 0))
                .SetFrameBedWidth(2)
                .SetFaceBedWidth(2)
                ' The face is set through NonHover_All and Hover_All rather than All. It shows the
                ' page header color when idle and the label color on hover.
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .TextID = TextProvider.TextEnum.Go_Back
                .SetMultiLanguage(True)
                .SetTextOrientation(New Padding(40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                ' The caption uses 36 points, between the 24 of the section headers and the 60 of
                ' the page header.
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetLensEffect(True)
                ' A radius of 100 on each corner is half the 200 px height, so the ends of the
                ' button are fully rounded.
                .SetRadius(New RadiusClass(100, 100, 100, 100))
                ' Go Back and Proceed share CreateUserButtonHandler, so that handler has to tell
                ' them apart from its sender.
                AddHandler .Clicked, AddressOf CreateUserButtonHandler
            End With

            'Create button Proceed
            HolderControl = New FlexControl With {.Parent = CreateUser, .Name = "proceed"}
            ' Proceed is built with the same numbers as Go Back, apart from its x, Name and
            ' TextEnum and an extra Disabled face.
            With HolderControl
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                ' Proceed uses the third column's x of 2570, matching the holders above it.
                .SetFlexBounds(New Rectangle(2570, 1930, 1240, 200))
                .SetDownedShift(1)
                .SetFrameWidth(30)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 252, 252, 252), Color.FromArgb(255, 242, 242, 242))
                .SetFrameChromeEffect(True)
                .SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 32, 32, 32), Color.FromArgb(255, 0, 0, 0))
                .SetFrameBedWidth(2)
                .SetFaceBedWidth(2)
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                ' Only Proceed defines a Disabled face; Go Back has none.
                .SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                .TextID = TextProvider.TextEnum.Proceed
                .SetMultiLanguage(True)
                .SetTextOrientation(New Padding(40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(100, 100, 100, 100))
                AddHandler .Clicked, AddressOf CreateUserButtonHandler
            End With

        Else
            'If the Create User Object has been already created, clean it.

            'Cleaning process
            SkipValidate = True
            ' SkipValidate is raised just above and stays True through every clear in this branch.
            ' Clearing a text box raises TextChanged, and each field's TextChanged is wired to
            ' ValidateCreateUser. Both name lists go back to their starting value of a lone line
            ' break, not an empty string, before any field is touched.
            ValidUserNames = vbCrLf
            InvalidUserNames = vbCrLf

            ' Section: Cleaning process Section 1 - Clean login data
            CType(CreateUser("newuser username"), TextBox).Text = ""
            ' Inputs are found by the Name they were given at build, so every name used in this
            ' branch must match one set above. The time zone box is not in this list and keeps its
            ' value.
            CType(CreateUser("newuser password"), TextBox).Text = ""

            ' Section: Cleaning process Section 2 - Clean user personal data
            CType(CreateUser("newuser namesurname"), TextBox).Text = ""
            ' Setting Text to "" raises TextChanged only if the box held text. A box that is
            ' already empty raises nothing.
            CType(CreateUser("newuser nickname"), TextBox).Text = ""

            'Section: Cleaning process Section 3 - Clean user contact information
            CType(CreateUser("newuser phonenumber"), TextBox).Text = ""
            ' The phone and e-mail boxes are cleared the same way. Their validation icons are not
            ' touched directly anywhere in this branch.
            CType(CreateUser("newuser email"), TextBox).Text = ""

            ' Section: Cleaning process Section 4 - Clean user geographical information
            With CType(CreateUser("newuser countrycombo"), ComboBox)
                ' DataSource is typed Object, so this is a late-bound call resolved at run time.
                ' It needs the bound source to expose a Dispose method. A combo that was never
                ' bound is skipped by the IsNot Nothing test.
                If .DataSource IsNot Nothing Then .DataSource.dispose()
            End With
            ' The free-text country box is cleared separately from its combo; both share one icon.
            CType(CreateUser("newuser countryname"), TextBox).Text = ""

            With CType(CreateUser("newuser statecombo"), ComboBox)
                ' Same late-bound release for the state list, skipped when no source is bound.
                If .DataSource IsNot Nothing Then .DataSource.dispose()
            End With
            ' The state text box is cleared right after its combo, so the pair stays together as
            ' it was at build.
            CType(CreateUser("newuser statename"), TextBox).Text = ""

            With CType(CreateUser("newuser citycombo"), ComboBox)
                ' Same late-bound release for the city list.
                If .DataSource IsNot Nothing Then .DataSource.dispose()
            End With
            CType(CreateUser("newuser cityname"), TextBox).Text = ""

            ' Section: Cleaning process Section 5 - Clean user education information
            CType(CreateUser("newuser student"), FlexControl).SetChecked(False)
            ' All four radios, the student one on the line above included, are unchecked while
            ' SkipValidate is still True, so none is left selected on a later visit.
            CType(CreateUser("newuser graduate"), FlexControl).SetChecked(False)
            CType(CreateUser("newuser teacher"), FlexControl).SetChecked(False)
            CType(CreateUser("newuser nostudent"), FlexControl).SetChecked(False)
            With CType(CreateUser("newuser schoolcombo"), ComboBox)
                ' Same late-bound release for the school list.
                If .DataSource IsNot Nothing Then .DataSource.dispose()
            End With
            ' The school text box is cleared after its combo, in the same order used for the
            ' geographic pairs.
            CType(CreateUser("newuser schoolname"), TextBox).Text = ""
            ' Grade and class have no combo, so only their text needs clearing.
            CType(CreateUser("newuser grade"), TextBox).Text = ""
            ' The class box is the last control cleared before SkipValidate is lowered.
            CType(CreateUser("newuser class"), TextBox).Text = ""
            ' The flag is lowered before the explicit ValidateCreateUser call that follows the If
            ' block. That single call covers all the clears above.
            SkipValidate = False

        End If

        ' Only these four values of Running hide AhobLoginPanel; for any other value that panel is
        ' left as it is. This check runs on both the first and later calls.
        Select Case Running
            Case "ahob k1", "ahob k2", "ahob k3", "ahob k4"
                ' Only Visible is changed. The login panel is not disposed or reset here.
                AhobLoginPanel.Visible = False
        End Select

        ' This runs on both paths and passes Nothing for sender and e, so ValidateCreateUser must
        ' not depend on either argument. It runs before the panel is made visible, so the panel
        ' first appears with validation already applied to the current values. Order matters in
        ' the two lines after it: the panel has to be visible before the username box is focused,
        ' because Focus has no effect on a control that is not visible.
        ValidateCreateUser(Nothing, Nothing)
        'Show the Create User Panel
        CreateUser.Visible = True

        'Select the initial focus
        CreateUser("newuser username").Focus()

    End Sub

#End Region

End Module
