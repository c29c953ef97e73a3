''' <summary>
''' Holds four corner radii that default to 0, each read and written through its own property
''' without validation. The constructor takes the radii clockwise from top-left: top-left,
''' top-right, bottom-right, bottom-left. That order differs from the order the properties are
''' declared in, so callers must pass bottom-right before bottom-left.
''' </summary>
Public Class RadiusClass
    Private RadiusTopLeft As Single = 0
    Public Property TopLeft As Single
        Get
            Return RadiusTopLeft
        End Get
        Set(value As Single)
            RadiusTopLeft = value
        End Set
    End Property
    Private RadiusTopRight As Single = 0
    Public Property TopRight As Single
        Get
            Return RadiusTopRight
        End Get
        Set(value As Single)
            RadiusTopRight = value
        End Set
    End Property
    Private RadiusBottomLeft As Single = 0
    Public Property BottomLeft As Single
        Get
            Return RadiusBottomLeft
        End Get
        Set(value As Single)
            RadiusBottomLeft = value
        End Set
    End Property
    Private RadiusBottomRight As Single = 0
    Public Property BottomRight As Single
        Get
            Return RadiusBottomRight
        End Get
        Set(value As Single)
            RadiusBottomRight = value
        End Set
    End Property

    Public Sub New(TopLeftRadius As Single, TopRightRadius As Single, BottomRightRadius As Single, BottomLeftRadius As Single)
        RadiusTopLeft = TopLeftRadius
        RadiusTopRight = TopRightRadius
        RadiusBottomRight = BottomRightRadius
        RadiusBottomLeft = BottomLeftRadius
    End Sub
End Class
