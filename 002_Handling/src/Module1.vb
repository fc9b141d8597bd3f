' Declares bindings to the native RtCtrlAPI.dll and two enums that go with them. GetRuntimeHandle
' takes a port and returns an Integer handle, which every other declared function except
' InitRuntimeAPI and CleanupRuntimeAPI takes as IPCHandle. The Get functions write their results
' into ByRef or StringBuilder arguments and return an Integer status. The Set functions pass their
' values ByVal.
Option Strict Off
Option Explicit On
Imports System.math
Imports System.Runtime.InteropServices
Imports System.Text

Module Module1

    ''' <summary>
    ''' Named status values from -5 to 2. Zero is E_SUCCESS, negative values are errors, and 1 and 2
    ''' name a runtime that does not accept the call and an invalid handle.
    ''' </summary>
    Public Enum API_ERROR As Integer
        E_ILLEGAL_PARAMETER = -5
        E_TIMEOUT = -4
        E_INVALID_COMMAND = -3
        E_INVALID_PARAMETER = -2
        E_ERROR_IN_RUNTIME = -1
        E_SUCCESS = 0
        E_RUNTIME_NO_ACCEPT = 1
        E_INVALID_HANDLE = 2
    End Enum

    ''' <summary>
    ''' Has one member for each StringBuilder parameter of GetProjctInformation, in the same order.
    ''' e_FastTime, e_LastTime and e_IDownload are all 18, so the value 18 alone does not tell which
    ''' of the three members it came from.
    ''' </summary>
    Public Enum PROJECTINFO_SIZE As Integer
        e_FileName = 257
        e_Comment = 62
        e_FastTime = 18
        e_LastTime = 18
        e_IDownload = 18
        e_HMIEditorVersion = 32
        e_ControlEditorVersion = 32
        e_MakingPerson = 31
    End Enum

    ''' <summary>
    ''' The Integer this returns is the IPCHandle that ReleaseRuntimeHandle and the status-returning
    ''' functions take.
    ''' </summary>
    Declare Function GetRuntimeHandle Lib "RtCtrlAPI.dll" (ByVal Port As Integer) As Integer

    Declare Function ReleaseRuntimeHandle Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer) As Boolean

    Declare Function InitRuntimeAPI Lib "RtCtrlAPI.dll" () As Boolean

    Declare Function CleanupRuntimeAPI Lib "RtCtrlAPI.dll" () As Boolean

    Declare Function GetRuntimeStartState Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByRef RuntimeCondition As Integer) As Integer

    Declare Function GetDisplayScreenNumber Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByRef DisplayScreenNumber As Integer) As Integer

    Declare Function GetScreenState Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByRef ScreenState As Integer) As Integer

    Declare Function GetLanguage Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal LanguageKind As Integer, ByRef LanguageNumber As Integer) As Integer

    Declare Function GetTouchBuzzer Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByRef BuzzerState As Integer) As Integer

    ''' <summary>
    ''' Declare without Ansi or Unicode defaults to Ansi strings, so MarshalAs LPWStr is what makes
    ''' these buffers UTF-16. The native side can write only as many characters as each
    ''' StringBuilder's capacity, so set that capacity before the call.
    ''' </summary>
    Declare Function GetProjctInformation Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal ProjectFileName As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal ProjectComment As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal ProjectFastTime As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal ProjectLastTime As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal ProjectIDownload As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal HMIEditorVersion As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal ControlEditorVersion As StringBuilder, <MarshalAs(UnmanagedType.LPWStr)> ByVal MakingPerson As StringBuilder) As Integer

    Declare Function GetRuntimeVersion Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal VersionInfo As StringBuilder) As Integer

    Declare Function StopRuntime Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal StopMode As Integer) As Integer

    Declare Function SetDisplayScreenNumber Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal ScreenNumber As Integer) As Integer

    Declare Function SetScreenState Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal ScreenState As Integer, ByVal PosX As Integer, ByVal PosY As Integer, ByVal Width As Integer, ByVal Height As Integer) As Integer

    Declare Function SetLanguage Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal LanguageKind As Integer, ByVal LanguageNumber As Integer) As Integer

    Declare Function SetTouchBuzzer Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal BuzzerState As Integer) As Integer

    Declare Function GetEnumScreenNumberCount Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByRef ScreenNumberCount As Integer) As Integer

    ''' <summary>
    ''' ScreenNumbers is the address of a single Integer, and ScreenCount is passed alongside it to
    ''' give the number of screens.
    ''' </summary>
    Declare Function EnumScreenNumber Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal ScreenCount As Integer, ByRef ScreenNumbers As Integer) As Integer

    Declare Function GetEnumLanguageCount Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal LanguageKind As Integer, ByRef LanguageCount As Integer) As Integer

    ''' <summary>
    ''' Follows the same pattern as EnumScreenNumber, with LanguageKind choosing which set of
    ''' languages to list.
    ''' </summary>
    Declare Function EnumLanguage Lib "RtCtrlAPI.dll" (ByVal IPCHandle As Integer, ByVal LanguageKind As Integer, ByVal LanguageCount As Integer, ByRef Languages As Integer) As Integer

End Module
