''' <summary>
''' Exception that carries one of two extra details: an AdditionalCode from PkgExceptionCodesEnum,
''' given with a message, or a Win32Error number, given with an inner exception and an empty
''' message. The constructor used decides which detail is filled; the other stays 0.
''' </summary>
Public Class PkgException
    Inherits Exception
    Private _win32Error As UInt32
    Private _AdditionalCode As PkgExceptionCodesEnum = 0

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal exText As String, Optional ByVal AddCode As PkgExceptionCodesEnum = 0)
        MyBase.New(exText)
        _AdditionalCode = AddCode
    End Sub
    Public Sub New(ByVal win32Code As UInt32, ByVal innerException As Exception)
        MyBase.New("", innerException)
        _win32Error = win32Code
    End Sub

    Public ReadOnly Property AdditionalCode() As PkgExceptionCodesEnum
        Get
            Return _AdditionalCode
        End Get
    End Property

    Public ReadOnly Property Win32Error() As UInt32
        Get
            Return (_win32Error)
        End Get
    End Property
End Class
