Imports System.IO

Namespace Global.zaldarixBanner

    ''' <summary>
    ''' One banner of the main window: the picture file and the address a click on it opens.
    ''' </summary>
    Public Class BannerImages

        Private _FileName As String

        Public Property URL As String

        ''' <summary>
        ''' The picture's path with the platform's separator, so New Bitmap finds it on every system.
        ''' </summary>
        Public Property FileName As String
            Get
                Return _FileName
            End Get
            Set(value As String)
                _FileName = value.Replace("\"c, Path.DirectorySeparatorChar)
            End Set
        End Property

    End Class

End Namespace
