' Plays a WAV file that is embedded as a manifest resource. The file is read into a byte array,
' pinned, and its address is handed to Win32 PlaySound with SND_MEMORY and SND_ASYNC. The shared
' Pinned handle holds the current sound's buffer in place, and each call pins the new buffer
' before freeing the old one.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO

Public Class WinMM
    Public Const SND_ASYNC As UInt32 = &H1
    Public Const SND_MEMORY As UInt32 = &H4

    Declare Auto Function PlaySound Lib "Winmm.dll" (ByVal rsc As IntPtr, _
               ByVal hMod As IntPtr, ByVal dwFlags As UInt32) As Boolean

    Declare Auto Function PlaySound Lib "Winmm.dll" (ByVal Sound As String, _
               ByVal hMod As IntPtr, ByVal dwFlags As UInt32) As Boolean

    Declare Auto Function PlaySound Lib "Winmm.dll" (ByVal data() As Byte, _
                   ByVal hMod As IntPtr, ByVal dwFlags As UInt32) As Boolean

    ' The sound plays on after PlaySound returns, so its data stays pinned until the next sound
    ' replaces it.
    Private Shared Pinned As GCHandle

    Shared Sub PlayWavResource(ByVal wav As String)
        Dim name As String = Assembly.GetExecutingAssembly.GetName().Name
        ' The resource name is the assembly name, a dot, then wav, so assembly App and wav
        ' "ding.wav" look up "App.ding.wav".
        Dim s As System.IO.Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(name & "." & wav)

        ' A missing resource plays nothing and raises no error.
        If s Is Nothing Then
            Return
        End If

        ' The upper bound is Length - 1, so a 1000-byte stream gives b(0) through b(999).
        Dim b(CInt(s.Length - 1)) As Byte
        s.Read(b, 0, CInt(s.Length))
        s.Close()
        Dim old As GCHandle = Pinned
        Pinned = GCHandle.Alloc(b, GCHandleType.Pinned)
        WinMM.PlaySound(Pinned.AddrOfPinnedObject(), IntPtr.Zero, WinMM.SND_MEMORY Or WinMM.SND_ASYNC)
        ' The old buffer is freed only after PlaySound has moved to the new one, and IsAllocated
        ' skips the first call, when nothing is pinned yet.
        If old.IsAllocated Then old.Free()
    End Sub

End Class
