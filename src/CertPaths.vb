Imports System.IO
Imports OsBuilder.ExtFunc

''' <summary>
''' Сертификаты для установки в образах
''' </summary>
Public Class CertPaths
    Private _certpath() As String
    ''' <summary>
    ''' Stores and returns the caller's array itself; it is Nothing until assigned.
    ''' </summary>
    Public Property path() As String()
        Set(ByVal value() As String)
            _certpath = value
        End Set
        Get
            Return _certpath
        End Get
    End Property

End Class
