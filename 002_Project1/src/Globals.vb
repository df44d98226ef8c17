''' <summary>
''' Shares four byte-array frame buffers program-wide; each stays Nothing until code assigns it.
''' </summary>
Module Globals_Renamed
    Public MyFrame() As Byte
    Public MyFrame2() As Byte
    Public BitmapFrame() As Byte
    Public BitmapFrame2() As Byte
End Module

''' <summary>
''' Callback gets a data pointer and its byte length; pContext is ByRef, so the handler can change
''' it.
''' </summary>
Public Delegate Sub CallbackDelegate(ByRef pContext As Integer, ByVal pData As IntPtr, ByVal dataLength As Integer, ByVal unused As Integer)
