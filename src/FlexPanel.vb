''' <summary>
''' Scales the parent form's layout to a 3840×2160 reference area and finds or disposes child
''' controls. When the panel loads it subscribes ChangeScale to parent and client-size changes, and
''' then runs it once. ChangeScale pads the form so the area left over keeps a 16:9 shape and sits
''' in the centre. The three indexed properties share one depth-first name search that returns the
''' first match or Nothing. StartDispose disposes each direct child, and first calls StartDispose on
''' children whose full runtime type name equals the FlexControl string.
''' </summary>
Public Class FlexPanel
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub Initialisator(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler MyBase.ParentChanged, AddressOf ChangeScale
        AddHandler Me.ParentForm.ClientSizeChanged, AddressOf ChangeScale
        AddHandler Me.ParentForm.Load, AddressOf BeginInitialisation
        AddHandler MyBase.PreviewKeyDown, AddressOf PreviewKeyHandler
        BeginInitialisation()
    End Sub

    Private Sub ChangeScale(sender As Object, e As EventArgs)
        If Not (Me.Parent Is Nothing) Then
            Dim MyScale As Single = Math.Min(Me.ParentForm.ClientSize.Width / 3840, Me.ParentForm.ClientSize.Height / 2160)
            With Me.ParentForm
                ' Leftover space is split evenly between opposite sides. With a client height of
                ' 1200 and scale 0.5, 1200 - 1080 = 120, which gives 60 at the top and 60 at the
                ' bottom.
                .Padding = New Padding((.ClientSize.Width - (3840 * MyScale)) / 2, (.ClientSize.Height - (2160 * MyScale)) / 2, (.ClientSize.Width - (3840 * MyScale)) / 2, (.ClientSize.Height - (2160 * MyScale)) / 2)
            End With

        End If
    End Sub

    Private Sub BeginInitialisation()
        ChangeScale(Nothing, Nothing)
    End Sub
    Default Public ReadOnly Property FindControl(Name As String) As Control
        Get
            Return FindAnyControl(Me, Name)
        End Get
    End Property
    Public ReadOnly Property Item(Name As String) As Control
        Get
            Return FindAnyControl(Me, Name)
        End Get
    End Property
    Public ReadOnly Property Component(Name As String) As Control
        Get
            Return FindAnyControl(Me, Name)
        End Get
    End Property
    Public ReadOnly Property This As FlexPanel
        Get
            Return Me
        End Get
    End Property
    Private Function FindAnyControl(C As Control, name As String) As Control
        Dim Found As Control = Nothing
        For Each Current As Control In C.Controls
            If Current.Name = name Then
                Found = Current
                Exit For
            End If
            Found = FindAnyControl(Current, name)
            If Found IsNot Nothing Then
                Exit For
            End If
        Next
        Return Found

    End Function

    Public Sub StartDispose()
        For Each item As Control In MyBase.Controls.Cast(Of Control)().ToArray()
            If item.GetType.ToString = "Bribetro.FlexControl" Then
                CType(item, FlexControl).StartDispose()
            End If
            item.Dispose()
        Next
    End Sub
End Class
