' Stands in for the user's web browser, which the suite opens with Process.Start(address).
' Mono 6.8 shell-executes an address by running the address itself as a program, looked up in the
' working folder and then in each folder of PATH (its fallback to xdg-open never starts: see the
' README). This mounts, at the folder given, a file system (FUSE, through Debian's libfuse2) in
' which each address scheme://host/page is such a program; run, it appends the address to the log
' file given, and fetches nothing. An address whose page has folders (host/a/b) is not served.
' Usage: Browser.exe MOUNT LOG, in the foreground until SIGTERM, which unmounts; MOUNT goes on PATH.
Module Browser
    Delegate Function GetAttr(path As IntPtr, stat As IntPtr) As Integer
    Delegate Function Open(path As IntPtr, info As IntPtr) As Integer
    Delegate Function Read(path As IntPtr, buffer As IntPtr, size As UIntPtr, offset As Long, info As IntPtr) As Integer

    <DllImport("libfuse.so.2")>
    Private Function fuse_main_real(argc As Integer, argv As String(), operations As IntPtr, size As UIntPtr, data As IntPtr) As Integer
    End Function

    Const ENOENT As Integer = 2
    Const S_IFDIR As Integer = &H4000, S_IFREG As Integer = &H8000
    Private Script As Byte()
    ' Kept here, so that the collector leaves the callbacks that libfuse holds.
    Private ReadOnly Callbacks As New List(Of [Delegate])

    Function Main(args As String()) As Integer
        ' The program's path is MOUNT/address, as Mono joins them.
        Script = Text.Encoding.UTF8.GetBytes("#!/bin/sh" & vbLf & "printf ""%s\n"" ""${0#" & args(0) & "/}"" >> """ & args(1) & """" & vbLf)
        ' struct fuse_operations of libfuse 2.9: 45 pointer-sized slots; getattr is the 1st,
        ' open the 15th, read the 16th, the others stay empty.
        Dim Operations = Marshal.AllocHGlobal(45 * IntPtr.Size)
        For i = 0 To 44
            Marshal.WriteIntPtr(Operations, i * IntPtr.Size, IntPtr.Zero)
        Next
        Marshal.WriteIntPtr(Operations, 0, Callback(New GetAttr(AddressOf GetAttributes)))
        Marshal.WriteIntPtr(Operations, 14 * IntPtr.Size, Callback(New Open(Function(path, info) If(Depth(path) = 3, 0, -ENOENT))))
        Marshal.WriteIntPtr(Operations, 15 * IntPtr.Size, Callback(New Read(AddressOf ReadScript)))
        Return fuse_main_real(4, {"Browser", "-f", "-s", args(0)}, Operations, New UIntPtr(45UI * CUInt(IntPtr.Size)), IntPtr.Zero)
    End Function

    Private Function Callback(d As [Delegate]) As IntPtr
        Callbacks.Add(d)
        Return Marshal.GetFunctionPointerForDelegate(d)
    End Function

    ' The number of names in the path: the scheme ("http:") and the host are folders, a page of the host the program.
    Private Function Depth(path As IntPtr) As Integer
        Return Marshal.PtrToStringAnsi(path).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    ' Fills struct stat (x86_64: st_nlink at 16, st_mode at 24, st_size at 48, 144 bytes).
    Private Function GetAttributes(path As IntPtr, stat As IntPtr) As Integer
        Dim Names = Marshal.PtrToStringAnsi(path).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
        If Names.Length > 3 OrElse (Names.Length = 1 AndAlso Not Names(0).EndsWith(":")) Then Return -ENOENT
        Marshal.Copy(New Byte(143) {}, 0, stat, 144)
        If Names.Length = 3 Then
            Marshal.WriteInt64(stat, 16, 1)
            Marshal.WriteInt32(stat, 24, S_IFREG Or &O755)
            Marshal.WriteInt64(stat, 48, Script.Length)
        Else
            Marshal.WriteInt64(stat, 16, 2)
            Marshal.WriteInt32(stat, 24, S_IFDIR Or &O755)
        End If
        Return 0
    End Function

    Private Function ReadScript(path As IntPtr, buffer As IntPtr, size As UIntPtr, offset As Long, info As IntPtr) As Integer
        Dim Count = CInt(Math.Max(0, Math.Min(CLng(size.ToUInt64()), Script.Length - offset)))
        If Count > 0 Then Marshal.Copy(Script, CInt(offset), buffer, Count)
        Return Count
    End Function
End Module
