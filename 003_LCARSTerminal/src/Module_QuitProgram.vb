Imports System.Runtime.InteropServices

Module Module_QuitProgram
#Region "Declarations"
    Const SE_PRIVILEGE_ENABLED = &H2
    Const TOKEN_QUERY = &H8
    Const TOKEN_ADJUST_PRIVILEGES = &H20
    Const SE_SHUTDOWN_NAME = "SeShutdownPrivilege"

    ''' <summary>
    ''' Sequential layout with Pack 1 places a single privilege entry after the count: a 32-bit
    ''' count, a 64-bit LUID, then 32-bit attributes. This matches the native layout for one
    ''' privilege.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Friend Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim Luid As Long
        Dim Attributes As Integer
    End Structure

    Public Const EWX_LOGOFF = &H0
    Public Const EWX_SHUTDOWN = &H1
    Public Const EWX_REBOOT = &H2
    Public Const EWX_FORCE = &H4
    Public Const EWX_POWEROFF = &H8
    Public Const EWX_FORCEIFHUNG = &H10

#End Region
#Region "Win32 functions"
    <DllImport("kernel32.dll", ExactSpelling:=True)> _
    Public Function GetCurrentProcess() As IntPtr
    End Function
    <DllImport("advapi32.dll", SetLastError:=True)> _
    Public Function OpenProcessToken( _
                    ByVal h As IntPtr, _
                    ByVal acc As Integer, _
                    ByRef phtok As IntPtr) As Boolean
    End Function
    <DllImport("advapi32.dll", SetLastError:=True)> _
    Friend Function LookupPrivilegeValue( _
        ByVal host As String, _
        ByVal name As String, _
        ByRef pluid As Long) As Boolean
    End Function
    Friend Declare Function AdjustTokenPrivileges Lib "advapi32.dll" ( _
        ByVal htok As IntPtr, _
        ByVal disall As Boolean, _
        ByRef newst As TOKEN_PRIVILEGES, _
        ByVal len As Integer, _
        ByVal prev As IntPtr, _
        ByVal relen As IntPtr) As Boolean
    Friend Declare Function ExitWindowsEx Lib "user32.dll" ( _
                    ByVal flg As Integer, _
                    ByVal rea As Integer) As Boolean
#End Region

    ''' <summary>
    ''' Enables the shutdown privilege on this process's own token, then asks Windows to end the
    ''' session using flg. The token needs adjust rights to change privileges and query rights
    ''' alongside them.
    ''' </summary>
    Public Sub DoExitWindows(ByVal flg As Integer)
        Dim hproc As IntPtr
        Dim tokenhandle As IntPtr
        hproc = GetCurrentProcess()
        OpenProcessToken(hproc, TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY,
            tokenhandle)
        Dim tokenprivileges As TOKEN_PRIVILEGES
        tokenprivileges.PrivilegeCount = 1
        tokenprivileges.Luid = 0
        tokenprivileges.Attributes = SE_PRIVILEGE_ENABLED
        ' Fills the LUID field in place through ByRef, so the structure passed next names the
        ' shutdown privilege.
        LookupPrivilegeValue(Nothing, SE_SHUTDOWN_NAME, tokenprivileges.Luid)
        ' False keeps other privileges as they are. A zero length with Nothing pointers means the
        ' previous state is not returned.
        AdjustTokenPrivileges(tokenhandle, False, tokenprivileges, 0, Nothing, Nothing)
        ExitWindowsEx(flg, 0)
    End Sub

    ''' <summary>
    ''' Mode 1 forces a reboot, 2 logs off and 3 shuts down. Any other mode only closes the program.
    ''' Every mode ends the process at the End statement.
    ''' </summary>
    Public Sub QuitProgram(ByVal intMode As Integer)
        ' The Running flag is cleared before modules are told to exit.
        SaveSetting("LCARS Terminal 3.0", "General", "Running", CStr(False))

        ' Blocks until each listed module responds or times out, so this can take about 10 seconds
        ' per module before Windows is asked to exit.
        ExitModules()
        Select Case intMode
            Case 1
                DoExitWindows(EWX_REBOOT Or EWX_FORCE)
            Case 2
                DoExitWindows(EWX_LOGOFF)
            Case 3
                DoExitWindows(EWX_SHUTDOWN)
        End Select
        Form_Terminal.Close()
        End

    End Sub
End Module
