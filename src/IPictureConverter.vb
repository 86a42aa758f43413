''' <summary>
''' Class for converting between stdole.IPictureDisp and System.Drawing.Image.
''' </summary>
Public Class IPictureConverter
    Inherits AxHost

    ''' <summary>
    ''' Initializes a new instance of the IPictureConverter class.
    ''' Note that inheriting from the AxHost class is used simply to gain 
    ''' access to the protected conversion methods.
    ''' </summary>
    Public Sub New()
        MyBase.New("{63109182-966B-4e3c-A8B2-8BC4A88D221C}")
    End Sub

    ''' <summary>
    ''' Converts from stdole.IPictureDisp to System.Drawing.Image
    ''' </summary>
    ''' <param name="objImage">The IPictureDisp to convert.</param>
    ''' <returns>The Image represented by the IPictureDisp.</returns>
    Public Function GetImageFromIPictureDisp(ByVal objImage As stdole.IPictureDisp) As System.Drawing.Image

        Return AxHost.GetPictureFromIPicture(objImage)

    End Function

    Public Function GetImage(ByVal MyIPicture As stdole.IPictureDisp) As System.Drawing.Image
        ' Only picture type 1, a bitmap, has a handle that FromHbitmap accepts. Icons, metafiles
        ' and other types throw instead of returning a wrong image.
        If MyIPicture.Type = 1 Then
            Return Drawing.Image.FromHbitmap(MyIPicture.Handle, MyIPicture.hPal)
        Else
            Throw New ArgumentException("Image not supported")
        End If
    End Function
End Class
