Option Strict Off
Option Explicit On
Module CRYP2007
	Declare Function GetRuns Lib "cryp2007.dll" () As Short
    Declare Function GetDaysLeft Lib "cryp2007.dll" () As Short
    ''' <summary>
    ''' cf and ci go as ANSI strings (LPStr) by reference, so the library gets a pointer to each
    ''' string's buffer and hands codes back through cf and ci.
    ''' </summary>
    Declare Function Crypto Lib "cryp2007.dll" (ByVal re As Short, ByVal rn As Short, ByVal da As Short, ByVal us As Short, ByVal ne As Short, ByVal sc As Short, <MarshalAs(UnmanagedType.LPStr)> ByRef cf As String, <MarshalAs(UnmanagedType.LPStr)> ByRef ci As String, ByVal df As Short) As Short
    Declare Function UsersUpdate Lib "cryp2007.dll" () As Short
	Declare Function SetTransferCode Lib "cryp2007.dll" (ByVal ne As Short) As Short
End Module
