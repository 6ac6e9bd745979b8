''' <summary>
''' Holds a four-part version of unsigned 16-bit numbers, each 0 unless passed to the constructor or
''' set through its property. CompareVersions orders two versions part by part, and Equals relies on
''' it, so two instances are equal only when all four parts match. The two string forms list the
''' parts in an order that differs both between them and from the comparison order.
''' </summary>
Public Class VersionInfo
    Private sMajor As UInt16 = 0
    Private sMinor As UInt16 = 0
    Private sQFELevel As UInt16 = 0
    Private sBuildNumber As UInt16 = 0

    Public Sub New()

    End Sub

    Public Sub New(ByVal major As UInt16, ByVal minor As UInt16, ByVal qfeLevel As UInt16, ByVal buildNumber As UInt16)
        sMajor = major
        sMinor = minor
        sQFELevel = qfeLevel
        sBuildNumber = buildNumber
    End Sub

    Public Property BuildNumber() As UInt16
        Get
            Return (sBuildNumber)
        End Get
        Set(ByVal Value As UInt16)
            sBuildNumber = Value
        End Set
    End Property

    Public Property Major() As UInt16
        Get
            Return (sMajor)
        End Get
        Set(ByVal Value As UInt16)
            sMajor = Value
        End Set
    End Property

    Public Property Minor() As UInt16
        Get
            Return (sMinor)
        End Get
        Set(ByVal Value As UInt16)
            sMinor = Value
        End Set
    End Property

    Public Property QFELevel() As UInt16
        Get
            Return (sQFELevel)
        End Get
        Set(ByVal Value As UInt16)
            sQFELevel = Value
        End Set
    End Property

    '-1 if v1 < v2.
    '1 if v1 > v2.
    '0 if v1 == v2.
    Public Shared Function CompareVersions(ByVal vi1 As VersionInfo, ByVal vi2 As VersionInfo) As Integer
        If (vi1.Major < vi2.Major) Then
            Return (-1)
        ElseIf (vi1.Major > vi2.Major) Then
            Return (1)
        End If

        If (vi1.Minor < vi2.Minor) Then
            Return (-1)
        ElseIf (vi1.Minor > vi2.Minor) Then
            Return (1)
        End If

        If (vi1.QFELevel < vi2.QFELevel) Then
            Return (-1)
        ElseIf (vi1.QFELevel > vi2.QFELevel) Then
            Return (1)
        End If

        If (vi1.BuildNumber < vi2.BuildNumber) Then
            Return (-1)
        ElseIf (vi1.BuildNumber > vi2.BuildNumber) Then
            Return (1)
        End If

        Return (0)
    End Function

    ''' <summary>
    ''' Being an overload rather than an override of Object.Equals, this runs only when the
    ''' argument's compile-time type is VersionInfo.
    ''' </summary>
    Public Overloads Function Equals(ByVal vi As VersionInfo) As Boolean
        If (Not (VersionInfo.CompareVersions(vi, Me) = 0)) Then
            Return (False)
        End If

        Return (True)
    End Function

    Public Overrides Function ToString() As String
        Return ((CType(Me.Major, String) & ".") & (CType(Me.Minor, String) & ("." & (CType(Me.BuildNumber, String) & ("." & CType(Me.QFELevel, String))))))
    End Function

    Public Function ToStringMMQB() As String
        ' QFELevel and BuildNumber are joined with no separator after a double dot, e.g. 1, 2, QFE
        ' 3, build 45 gives "1.2..345".
        Return CType(Me.Major, String) & "." & CType(Me.Minor, String) & ".." & CType(Me.QFELevel, String) & CType(Me.BuildNumber, String)
    End Function
End Class
