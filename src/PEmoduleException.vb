' Exception carrying either a code from PEmoduleExceptionCodesEnum, which defaults to
' FileNotFound, or a Win32 error number together with an inner exception.
Option Strict On
Option Explicit On

Imports System
Imports System.Security.Permissions

Public Class PEmoduleException
    Inherits System.Exception

    Private _AdditionalCode As PEmoduleExceptionCodesEnum = PEmoduleExceptionCodesEnum.FileNotFound
    Private _win32Error As UInt32

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal exText As String, Optional ByVal AddCode As PEmoduleExceptionCodesEnum = PEmoduleExceptionCodesEnum.FileNotFound)
        MyBase.New(exText)
        _AdditionalCode = AddCode
    End Sub

    ''' <summary>
    ''' Leaves the message empty and AdditionalCode at its FileNotFound default; the other
    ''' constructors leave Win32Error at 0.
    ''' </summary>
    Sub New(ByVal win32Code As UInteger, ByVal innerException As System.Exception)
        MyBase.New("", innerException)
        _win32Error = win32Code
    End Sub


    Public ReadOnly Property AdditionalCode As PEmoduleExceptionCodesEnum
        Get
            Return _AdditionalCode
        End Get
    End Property

    Public ReadOnly Property Win32Error As UInt32
        Get
            Return _win32Error
        End Get
    End Property

End Class
