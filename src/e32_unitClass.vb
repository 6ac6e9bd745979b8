' Holds two unsigned values, rva and size, behind plain get and set properties with no checks;
' both start at zero.
Option Explicit On
Option Strict On

Friend Class e32_unitClass

    Private _rva As UInteger
    Public Property rva() As UInteger
        Get
            Return _rva
        End Get
        Set(ByVal value As UInteger)
            _rva = value
        End Set
    End Property

    Private _size As UInteger
    Public Property size() As UInteger
        Get
            Return _size
        End Get
        Set(ByVal value As UInteger)
            _size = value
        End Set
    End Property

End Class
