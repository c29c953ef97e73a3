Imports System
Imports Bribetro.TheCode

Public Class FxControl
    Private CtlType As FxControlTypeEnum
    Private CtlBounds As Rectangle
    Sub New(ControlName As String, ControlType As FxControlTypeEnum, ControlOwner As Object, ControlBounds As Rectangle)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CtlType = ControlType
        Name = ControlName
        Parent = ControlOwner
        Me.CtlBounds = ControlBounds
        ' Parent must be set first, as this handler attaches to the owner.
        AddHandler Parent.SizeChanged, AddressOf ReShape
        AddHandler SizeChanged, AddressOf ReDraw
    End Sub

    Public Enum FxControlTypeEnum
        Button
        Label
        Radio
        Checkbox
        Panel
    End Enum

    Private Sub ReShape(sender As Object, e As System.EventArgs)
        ' Each owner resize applies AppScale to the unscaled stored bounds.
        Me.Bounds = New Rectangle(CInt(CtlBounds.Left * TheCode.AppScale), CInt(CtlBounds.Top * TheCode.AppScale), CInt(CtlBounds.Width * AppScale), CInt(CtlBounds.Height * AppScale))
    End Sub

    Private Sub ReDraw(sender As Object, e As System.EventArgs)


    End Sub

End Class
