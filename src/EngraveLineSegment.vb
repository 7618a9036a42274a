' Holds one straight segment as two WPF points, set by the constructor and replaceable through the
' properties.
Imports Inventor

Class EngraveLineSegment
    Private m_P1 As System.Windows.Point
    Private m_P2 As System.Windows.Point

    Public Property P1() As System.Windows.Point
        Get
            Return m_P1
        End Get
        Set(ByVal value As System.Windows.Point)
            m_P1 = value
        End Set
    End Property

    Public Property P2() As System.Windows.Point
        Get
            Return m_P2
        End Get
        Set(ByVal value As System.Windows.Point)
            m_P2 = value
        End Set
    End Property


    ''' <summary>
    ''' Points are stored as given, unordered and unchecked, so equal points make a zero-length
    ''' segment.
    ''' </summary>
    Public Sub New(Point1 As System.Windows.Point, Point2 As System.Windows.Point)
        m_P1 = Point1
        m_P2 = Point2
    End Sub
End Class
