''' <summary>
''' Declares the TUSBINSO.DLL entry points; the form treats a zero status from open and write as
''' success.
''' </summary>
Module TUSBDIF

    Declare Function Tusbins16o_Device_Open Lib "TUSBINSO.DLL" (ByVal id As Short) As Short
    Declare Sub Tusbins16o_Device_Close Lib "TUSBINSO.DLL" (ByVal id As Short)
    Declare Function Tusbins16o_Write Lib "TUSBINSO.DLL" (ByVal id As Short, ByVal dat As Integer) As Short

End Module
