' Holds process-wide state for the Inventor add-in and a few helpers that use it. The state
' includes the application reference, paths, service endpoints and session token strings. The
' endpoints are resolved once from environment variables when the module initializes. The helpers
' read a user-defined Boolean property, look up a part parameter, write bytes to disk, and build
' the add-in client ID from its GuidAttribute. WindowWrapper presents a raw window handle as an
' IWin32Window, so WinForms dialogs can be given an owner. PictureDispConverter turns GDI+ icons
' and bitmaps into OLE IPictureDisp objects by filling PICTDESC layouts and passing them to
' OleCreatePictureIndirect.
Imports Microsoft.Win32
Imports Inventor
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Reflection


Imports System.Management
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Security.Cryptography
Imports System.Net.Http


Public Module Globals

    Public g_inventorApplication As Inventor.Application
    Public Addin_Path As String = ""
    Public template_path As String = ""
    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window

        Public Sub New(ByVal handle As IntPtr)
            _hwnd = handle
        End Sub

        Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property

        Private _hwnd As IntPtr
    End Class
    Public ClientType As String = "free" 'free | Pro | Ent
    ' 服务地址由环境变量设置，未设置时为原地址
    Private Function Setting(name As String, defaultValue As String) As String
        ' The If operator with two arguments returns defaultValue only when the variable is unset,
        ' because the lookup then returns Nothing.
        Return If(Environment.GetEnvironmentVariable(name), defaultValue)
    End Function
    ''' <summary>
    ''' Module fields are initialized once, on first use of the module, so changing an environment
    ''' variable afterwards does not change these values.
    ''' </summary>
    Public BomServerUrl As String = Setting("SELNOTRA_BOM_SERVER", "http://192.168.1.211:8089")
    Public VaultServer As String = Setting("SELNOTRA_VAULT_SERVER", "192.168.1.118")
    Public PortalUrl As String = Setting("SELNOTRA_PORTAL", "https://portal.example")
    ''' <summary>
    ''' This and the next endpoint read the same variable and differ only in the appended path, so
    ''' they always point at the same host.
    ''' </summary>
    Public latestVersionApiUrl As String = Setting("SELNOTRA_UPDATES", "https://updates.example") & "/api/latest-version/"
    Public enableApiUrl As String = Setting("SELNOTRA_UPDATES", "https://updates.example") & "/api/enable/"
    Public UserToken As String = ""
    Public UserType As String = ""
    Public SelnotraUserID As String = ""
    Public RefreshToken As String = ""
    ''' <summary>
    ''' Takes the first GuidAttribute on StandardAddInServer and wraps its value in braces, for
    ''' example value X gives "{X}". If the attribute is absent or anything else fails, the empty
    ''' string is returned instead of an exception.
    ''' </summary>
    Public Function AddInClientID() As String
        Dim clientId As String = ""
        Try
            Dim t As Type = GetType(DORDERIX.StandardAddInServer)
            Dim customAttributes() As Object = t.GetCustomAttributes(GetType(GuidAttribute), False)
            Dim guidAttribute As GuidAttribute = CType(customAttributes(0), GuidAttribute)
            clientId = "{" + guidAttribute.Value.ToString() + "}"

        Catch
        End Try
        Return clientId
    End Function

    ''' <summary>
    ''' CBool converts the stored value, so "True" or a nonzero number gives True. A missing
    ''' property set, a missing property or an unconvertible value all end in the Catch and give
    ''' False.
    ''' </summary>
    Public Function GetCustomProperty(invDoc As Inventor.Document) As Boolean
        Try
            Dim mySet As Inventor.PropertySet
            mySet = invDoc.PropertySets.Item("Inventor User Defined Properties")
            Dim myProperty As Inventor.Property
            myProperty = mySet.Item("拼装机构组件")
            Return CBool(myProperty.Value)  '获取到自定义属性值
        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Function Boo_DirExist(ByVal Str_Path As String) As Boolean

        Return Directory.Exists(Str_Path)
    End Function


    ''' <summary>
    ''' There is no error handling here, so a failing lookup of oPara propagates to the caller.
    ''' </summary>
    Public Function OParameter(oDoc As Inventor.PartDocument, oPara As String) As Inventor.Parameter
        Dim oParams As Parameters
        oParams = oDoc.ComponentDefinition.Parameters
        Return oParams.Item(oPara)
    End Function


    ''' <summary>
    ''' FileMode.Create overwrites any existing file. This never returns False; failures arrive
    ''' as exceptions, and the file is closed on them too.
    ''' </summary>
    Public Function WriteEmbeddedResourceToFile(ByVal byteTemp As Byte(), Filepath As String) As Boolean
        Using fs As New FileStream(Filepath, FileMode.Create)
            Using bw As New BinaryWriter(fs)
                bw.Write(byteTemp)
                bw.Flush()
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Inventor UI objects such as button icons take IPictureDisp rather than GDI+ images.
    ''' </summary>
    Public NotInheritable Class PictureDispConverter

        Private NotInheritable Class PICTDESC

            Public Const PICTYPE_BITMAP As Short = 1

            Public Const PICTYPE_ICON As Short = 3

            Private Sub New()
            End Sub

            ''' <summary>
            ''' Sequential layout lets the marshaller pass this class as the native PICTDESC, so the
            ''' field order and types must stay as they are.
            ''' </summary>
            <StructLayout(LayoutKind.Sequential)>
            Public Class Icon

                Friend cbSizeOfStruct As Integer
                Friend picType As Integer
                Friend hicon As IntPtr
                Friend unused1 As Integer
                Friend unused2 As Integer

                Friend Sub New(ByVal icon As Drawing.Icon)


                    ' The struct reports its own marshalled size so the OLE call can tell which
                    ' PICTDESC variant it received.
                    cbSizeOfStruct = Marshal.SizeOf(GetType(Icon))
                    picType = PICTYPE_ICON
                    hicon = IntPtr.Zero
                    ' Draws the icon into a bitmap and creates a new icon handle from it.
                    hicon = icon.ToBitmap().GetHicon()

                End Sub
            End Class
            <StructLayout(LayoutKind.Sequential)>
            Public Class Bitmap

                Friend cbSizeOfStruct As Integer
                Friend picType As Integer
                Friend hbitmap As IntPtr
                Friend hpal As IntPtr
                Friend unused As Integer

                Friend Sub New(ByVal bitmap As Drawing.Bitmap)

                    cbSizeOfStruct = Marshal.SizeOf(GetType(Bitmap))
                    picType = PICTYPE_BITMAP
                    hbitmap = IntPtr.Zero
                    hpal = IntPtr.Zero
                    ' GetHbitmap creates a new GDI bitmap handle that is separate from the managed
                    ' Bitmap.
                    hbitmap = bitmap.GetHbitmap()

                End Sub
            End Class

        End Class

        ''' <summary>
        ''' PreserveSig False turns a failing HRESULT into a thrown exception. AsAny marshals
        ''' whichever PICTDESC class is passed by its layout.
        ''' </summary>
        <DllImport("OleAut32.dll", EntryPoint:="OleCreatePictureIndirect", ExactSpelling:=True, PreserveSig:=False)>
        Private Shared Function OleCreatePictureIndirect(<MarshalAs(UnmanagedType.AsAny)> ByVal picdesc As Object, ByRef iid As Guid, <MarshalAs(UnmanagedType.Bool)> ByVal fOwn As Boolean) As stdole.IPictureDisp
        End Function

        ''' <summary>
        ''' The interface ID requested from OleCreatePictureIndirect.
        ''' </summary>
        Private Shared iPictureDispGuid As Guid = GetType(stdole.IPictureDisp).GUID

        Public Shared Function ToIPictureDisp(ByVal icon As Drawing.Icon) As stdole.IPictureDisp

            Dim pictIcon = New PICTDESC.Icon(icon)
            ' fOwn True hands the icon handle to the picture object, which destroys it when the
            ' picture is released.
            Return OleCreatePictureIndirect(pictIcon, iPictureDispGuid, True)

        End Function

        Public Shared Function ToIPictureDisp(ByVal bmp As Drawing.Bitmap) As stdole.IPictureDisp

            Dim pictBmp = New PICTDESC.Bitmap(bmp)
            Return OleCreatePictureIndirect(pictBmp, iPictureDispGuid, True)

        End Function

    End Class

End Module
