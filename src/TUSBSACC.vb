''' <summary>
''' Declares entry points of the native TUSBSACC.DLL so the rest of the program can call them as
''' ordinary module procedures. Every call takes a Short device id, and all but Device_Close return
''' a Short.
''' </summary>
Module TUSBSACC
    Public Declare Function Tusbs01acc_Device_Open Lib "TUSBSACC.DLL" (ByVal id As Short) As Short
    Public Declare Sub Tusbs01acc_Device_Close Lib "TUSBSACC.DLL" (ByVal id As Short)
    Public Declare Function Tusbs01acc_Timer_Set Lib "TUSBSACC.DLL" (ByVal id As Short, ByVal ClockN As Byte, ByVal ClockM As Integer) As Short
    Public Declare Function Tusbs01acc_Input_Set Lib "TUSBSACC.DLL" (ByVal id As Short, ByVal HPF As Byte, ByVal Range As Byte) As Short
    Public Declare Function Tusbs01acc_Sampling_Start Lib "TUSBSACC.DLL" (ByVal id As Short, ByVal TrType As Byte, ByVal Level As Short, ByVal PreLen As Integer, ByVal TotalLen As Integer) As Short
    ''' <summary>
    ''' status, ovf and leng are ByRef, so the DLL receives their addresses and the caller sees
    ''' whatever it writes there.
    ''' </summary>
    Public Declare Function Tusbs01acc_Status_Read Lib "TUSBSACC.DLL" (ByVal id As Short, ByRef status As Byte, ByRef ovf As Byte, ByRef leng As Integer) As Short
    ''' <summary>
    ''' data passes the address of a single Short. leng is also passed by address, so the call may
    ''' change it.
    ''' </summary>
    Public Declare Function Tusbs01acc_Memory_Read Lib "TUSBSACC.DLL" (ByVal id As Short, ByRef data As Short, ByRef leng As Integer) As Short
    Public Declare Function Tusbs01acc_Sampling_Stop Lib "TUSBSACC.DLL" (ByVal id As Short) As Short
    Public Declare Function Tusbs01acc_Memory_Clear Lib "TUSBSACC.DLL" (ByVal id As Short) As Short
    Public Declare Function Tusbs01acc_Sampling_Trigger Lib "TUSBSACC.DLL" (ByVal id As Short) As Short
    Public Declare Function Tusbs01acc_FifoPeak Lib "TUSBSACC.DLL" (ByVal id As Short, ByRef Peak As Byte) As Short
End Module
