' Declares the VISA viGetAttribute call for reading session attributes.
#Region "Imports" 
#End Region
Module visa_declarations
    'Function Definition:
    Declare Function viGetAttribute Lib "visa32.dll" (ByVal sesn As UInt32, ByVal attr As UInt32, ByRef obj As IntPtr) As Integer

End Module
