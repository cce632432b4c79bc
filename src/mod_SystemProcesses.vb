Module mod_SystemProcesses

    Private Declare Function Process32First Lib "kernel32" (ByVal hSnapshot As Long, ByRef lppe As PROCESSENTRY32) As Long
    Private Declare Function Process32Next Lib "kernel32" (ByVal hSnapshot As Long, ByRef lppe As PROCESSENTRY32) As Long
    Private Declare Function CloseHandle Lib "Kernel32.dll" (ByVal Handle As Long) As Long
    Private Declare Function OpenProcess Lib "Kernel32.dll" (ByVal dwDesiredAccess As Long, ByVal bInheritHandle As Long, ByVal dwProcId As Long) As Long
    Private Declare Function EnumProcesses Lib "psapi.dll" (ByRef lpidProcess As Integer, ByVal cb As Long, ByRef cbNeeded As Long) As Long
    Private Declare Function GetModuleFileNameExA Lib "psapi.dll" (ByVal hProcess As Long, ByVal hModule As Long, ByVal ModuleName As String, ByVal nSize As Long) As Long
    Private Declare Function EnumProcessModules Lib "psapi.dll" (ByVal hProcess As Long, ByRef lphModule As Long, ByVal cb As Long, ByRef cbNeeded As Long) As Long
    Private Declare Function CreateToolhelp32Snapshot Lib "kernel32" (ByVal dwFlags As Long, ByVal th32ProcessID As Long) As Long
    Private Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByRef lpVersionInformation As OSVERSIONINFO) As Long
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Long, ByVal uExitCode As Long) As Long

    Private Const PROCESS_TERMINATE = &H1
    Private Const VER_PLATFORM_WIN32_WINDOWS = 1
    Private Const PROCESS_QUERY_INFORMATION = 1024
    Private Const PROCESS_VM_READ = 16
    Private Const TH32CS_SNAPPROCESS = &H2

    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128), MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Dim szCSDVersion As String
    End Structure

    Private Structure PROCESSENTRY32
        Dim dwSize As Integer
        Dim cntUsage As Integer
        Dim th32ProcessID As Integer
        Dim th32DefaultHeapID As Integer
        Dim th32ModuleID As Integer
        Dim cntThreads As Integer
        Dim th32ParentProcessID As Integer
        Dim pcPriClassBase As Integer
        Dim dwFlags As Integer
        <VBFixedString(260), MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Dim szExeFile As String
    End Structure

    Private Function CheckVersion() As Long
        Dim osinfo As OSVERSIONINFO
        ' The size field must be set before the call, because the API reads it to tell which
        ' structure layout it was given.
        osinfo.dwOSVersionInfoSize = Len(osinfo)
        GetVersionEx(osinfo)
        CheckVersion = osinfo.dwPlatformId
    End Function

    ' Sub to identify the ProcessID for a specific EXE
    Public Function GetEXEProcessID(ByVal sEXE As String) As Long
        Dim cbNeeded As Long
        Dim ModulesNeeded As Long
        Dim Ret As Long
        Dim ProcessesList() As Integer
        Dim lPid As Long
        Dim lIndex As Integer
        Dim hProcess As Long
        Dim NewSnap As Long
        Dim s As String
        Dim uProcess As PROCESSENTRY32
        Dim bFound As Boolean

        ' Platform ID 1 takes the Toolhelp snapshot path. Any other platform enumerates process
        ' IDs through PSAPI.
        If CheckVersion = VER_PLATFORM_WIN32_WINDOWS Then

            NewSnap = CreateToolhelp32Snapshot(TH32CS_SNAPPROCESS, 0&)

            If NewSnap < 0 Then Exit Function

            ' Process32First needs dwSize filled in before the first call.
            uProcess.dwSize = Len(uProcess)

            Ret = Process32First(NewSnap, uProcess)

            Do While (Ret <> 0)

                ' The name comes back cut at its first null; any path up to the last backslash is
                ' dropped.
                s = uProcess.szExeFile
                s = Mid$(s, (InStrRev(s, "\") + 1))
                If InStr(s, vbNullChar) Then
                    s = Left$(s, InStr(s, vbNullChar) - 1)
                End If

                ' vbTextCompare ignores case, so "EXCEL.EXE" matches "excel.exe".
                If StrComp(sEXE, s, vbTextCompare) = 0 Then
                    lPid = uProcess.th32ProcessID
                    Exit Do
                End If

                Ret = Process32Next(NewSnap, uProcess)

            Loop
            Call CloseHandle(NewSnap)

        Else

            ReDim ProcessesList(255)
            EnumProcesses(ProcessesList(0), 1024, cbNeeded)
            ' cbNeeded comes back as bytes written. Dividing by 4 turns it into a count of 4-byte
            ' IDs, so 400 bytes gives 100 processes. The 1024-byte buffer caps the list at 256
            ' entries.
            cbNeeded = cbNeeded / 4

            ' Preserve keeps the IDs already read while the array shrinks to the reported count.
            ReDim Preserve ProcessesList(cbNeeded)

            For lIndex = 0 To cbNeeded - 1

                ' Processes that cannot be opened with these rights give a zero handle and are
                ' skipped.
                hProcess = OpenProcess(PROCESS_VM_READ Or PROCESS_QUERY_INFORMATION, 0, ProcessesList(lIndex))
                ' Ensures it's running before capturing it.

                If hProcess Then

                    ' Return the first module that is used by the process (assume the EXE/main module).
                    ' The first module uses the BaseAddress (load address) of the process.
                    ' This means ModulesNeeded will contain the BaseAddress of the EXE.
                    ' No need to enumerate all modules to find the EXE.

                    If (EnumProcessModules(hProcess, ModulesNeeded, 4, 0&) <> 0) Then

                        ' Get filename of module
                        s = Space$(260)
                        GetModuleFileNameExA(hProcess, ModulesNeeded, s, Len(s))

                        ' Strip everything but app name
                        If InStr(s, "\") > 0 Then
                            s = Mid$(s, InStrRev(s, "\") + 1)
                        End If

                        ' Strip out any spaces / nulls
                        If InStr(s, vbNullChar) Then
                            s = Left$(s, InStr(s, vbNullChar) - 1)
                        End If

                        If StrComp(sEXE, s, vbTextCompare) = 0 Then
                            lPid = ProcessesList(lIndex)
                            ' If you want to kill the process return the handle / lpidProcess instead.
                            bFound = True
                        End If

                    End If

                    ' Every handle that was opened is closed, whether or not it matched, before
                    ' the loop can exit.
                    Call CloseHandle(hProcess)

                    If bFound Then Exit For

                End If

            Next lIndex
        End If
        ' Stays 0 when no process matches.
        GetEXEProcessID = lPid

    End Function

    ''' <summary>
    ''' Repeats the lookup and kills each match until the lookup returns 0, so every running copy is
    ''' closed, not just the first. A copy that cannot be opened or killed ends it with False.
    ''' </summary>
    Public Function TerminateEXE(ByVal sEXE As String) As Boolean

        Dim lPid As Long

        Do
            lPid = GetEXEProcessID(sEXE)
            If lPid Then
                Dim hProcess As Long
                hProcess = OpenProcess(PROCESS_TERMINATE, 0, lPid)
                TerminateEXE = TerminateProcess(hProcess, 0) <> 0
                Call CloseHandle(hProcess)
                If Not TerminateEXE Then Exit Function
            End If

        Loop Until lPid = 0

        TerminateEXE = True

    End Function

End Module
