Imports Inventor
Imports System.Runtime.InteropServices
Imports stdole

Public Module Utilities

    ''' <summary>
    ''' Lets a raw window handle be passed wherever Windows Forms expects an IWin32Window, such as
    ''' the owner argument of Show or ShowDialog.
    ''' </summary>
    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window

        Private _hwnd As IntPtr

        Public Sub New(ByVal handle As IntPtr)
            _hwnd = handle
        End Sub

        Public ReadOnly Property Handle() As System.IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property

    End Class

    ''' <summary>
    ''' This class is a helper class to convert objects of type System.Drawing.Icon 
    ''' or System.Drawing.Bitmap to objects that implements the interface 
    ''' stdole.IPictureDisp. They are useful when dealing with the user interface 
    ''' APIs in Inventor and AutoDesk.
    ''' </summary>
    Public NotInheritable Class PictureDispConverter

#Region "Custom interop structures to implement stdole.IPictureDisp"

        ''' <summary>
        ''' Sequential layout makes the fields marshal in declaration order, which must match the
        ''' native PICTDESC that OleCreatePictureIndirect reads.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Private NotInheritable Class PICTDESC

            Public Const PICTYPE_BITMAP As Short = 1
            Public Const PICTYPE_ICON As Short = 3

            Private Sub New()
            End Sub

            <StructLayout(LayoutKind.Sequential)> _
            Public Class Icon

                ''' <summary>
                ''' The order is size, picture type, then the handle part of the native union. The
                ''' unused fields only pad the structure and stay zero.
                ''' </summary>
                Friend cbSizeOfStruct As Integer
                Friend picType As Integer
                Friend hicon As IntPtr
                Friend unused1 As Integer
                Friend unused2 As Integer

                Friend Sub New(ByVal icon As System.Drawing.Icon)
                    Me.cbSizeOfStruct = Marshal.SizeOf(GetType(PICTDESC.Icon))
                    Me.picType = PICTDESC.PICTYPE_ICON
                    Me.hicon = System.IntPtr.Zero
                    ' GetHicon creates a new unmanaged icon handle. Because fOwn is True, the
                    ' picture object takes ownership of it.
                    Using bmp As System.Drawing.Bitmap = icon.ToBitmap
                        Me.hicon = bmp.GetHicon
                    End Using
                End Sub

            End Class


            <StructLayout(LayoutKind.Sequential)> _
            Public Class Bitmap

                Friend cbSizeOfStruct As Integer
                Friend picType As Integer
                Friend hbitmap As IntPtr
                Friend hpal As IntPtr
                Friend unused As Integer

                Friend Sub New(ByVal bitmap As System.Drawing.Bitmap)
                    Me.cbSizeOfStruct = Marshal.SizeOf(GetType(PICTDESC.Bitmap))
                    Me.picType = PICTDESC.PICTYPE_BITMAP
                    Me.hbitmap = System.IntPtr.Zero
                    Me.hpal = System.IntPtr.Zero
                    ' GetHbitmap creates a new GDI bitmap on every call. The picture owns it
                    ' because fOwn is True, and no palette is supplied.
                    Me.hbitmap = bitmap.GetHbitmap
                End Sub

            End Class

        End Class


#End Region

        ''' <summary>
        ''' PreserveSig False turns a failing HRESULT into a thrown COMException. AsAny marshals the
        ''' PICTDESC class instance using its sequential layout.
        ''' </summary>
        <DllImport("OleAut32.dll", EntryPoint:="OleCreatePictureIndirect", ExactSpelling:=True, PreserveSig:=False)> _
        Private Shared Function OleCreatePictureIndirect(<MarshalAs(UnmanagedType.AsAny)> ByVal picdesc As Object, ByRef iid As System.Guid, <MarshalAs(UnmanagedType.Bool)> ByVal fOwn As Boolean) As IPictureDisp
        End Function

        ''' <summary>
        ''' The interface id is passed ByRef because the native function takes a pointer to the IID.
        ''' </summary>
        Private Shared iPictureDispGuid As System.Guid = GetType(IPictureDisp).GUID

        ''' <summary>
        ''' Create a IPictureDisp object from an Icon.
        ''' </summary>
        ''' <param name="icon">An Icon object.</param>
        ''' <returns>An IPictureDisp object.</returns>
        Public Shared Function ToIPictureDisp(ByVal icon As System.Drawing.Icon) As IPictureDisp
            ' Create the holder for the returned value
            Dim pictDesc As PICTDESC.Icon = New PICTDESC.Icon(icon)
            ' Now that we have the right structures to call the OleCreatePictureIndirect,
            ' Let's call it and return the resulting value.
            Return OleCreatePictureIndirect(pictDesc, iPictureDispGuid, True)
        End Function

        ''' <summary>
        ''' Create a IPictureDisp object from a Bitmap.
        ''' </summary>
        ''' <param name="bmp">Pointer to a Bitmap object.</param>
        ''' <returns>An IPictureDisp object.</returns>
        Public Shared Function ToIPictureDisp(ByVal bmp As System.Drawing.Bitmap) As IPictureDisp
            ' Create the holder for the returned value
            Dim pictDesc As PICTDESC.Bitmap = New PICTDESC.Bitmap(bmp)
            ' Now that we have the right structures to call the OleCreatePictureIndirect,
            ' Let's call it and return the resulting value.
            Return OleCreatePictureIndirect(pictDesc, iPictureDispGuid, True)
        End Function

    End Class

End Module
