' Converts a COM IPictureDisp into a System.Drawing Image, returning Nothing for null input or for
' any failure during conversion.
Imports stdole
Imports System.Drawing
Imports System.Windows.Forms

Public Class PictureConverter
    Public Shared Function IPictureDispToImage(pictureDisp As IPictureDisp) As Image
        If pictureDisp Is Nothing Then Return Nothing

        Try
            Return PictureConverterHost.GetImageFromIPictureDisp(pictureDisp)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' This subclass exists to reach AxHost's protected shared GetPictureFromIPicture, which
    ''' outside classes cannot call.
    ''' </summary>
    Private Class PictureConverterHost
        Inherits AxHost

        Public Sub New()
            MyBase.New(String.Empty)
        End Sub

        Public Shared Function GetImageFromIPictureDisp(picture As IPictureDisp) As Image
            Return AxHost.GetPictureFromIPicture(picture)
        End Function
    End Class
End Class
