Imports System.IO
Imports System.Reflection

Public Class PlaySound
    ''' <summary>
    ''' The sound is passed as a byte array so PlaySoundW reads a whole WAV file image from memory
    ''' instead of a file name.
    ''' </summary>
    Private Declare Function PlaySoundW Lib "coredll.dll" Alias "PlaySoundW" (ByVal szSound() As Byte, ByVal hMod As IntPtr, ByVal playSoundFlags As Integer) As Integer

    ' Playback reads the array after PlaySoundW returns, so it stays pinned until the next sound.
    Private Shared playing As GCHandle
    Private Shared Sub Play(ba() As Byte)
        Dim last As GCHandle = playing
        playing = GCHandle.Alloc(ba, GCHandleType.Pinned)
        ' Flags 5 combine SND_ASYNC (1) and SND_MEMORY (4), so the call returns without waiting
        ' for playback.
        PlaySoundW(ba, System.IntPtr.Zero, 5)
        If last.IsAllocated Then last.Free()
    End Sub

    Public Shared Sub MenuPop()
        'Sound Effect when the menu is activated
        'Play embedded resource
        Dim myAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ba() As Byte
        ' A renamed or missing resource returns Nothing, and the next line then throws.
        Dim stm As Stream = myAssembly.GetManifestResourceStream("SciCalc.MenuPop.wav")
        ' ReDim takes an upper bound, so the array holds Length + 1 bytes and the last one stays
        ' zero.
        ReDim ba(CInt(stm.Length))
        stm.Read(ba, 0, CInt(stm.Length))
        stm.Close()
        Play(ba)
    End Sub
    Public Shared Sub ClickItem()
        'Sound effect as click/selections are made
        'Play embedded resource
        Dim myAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ba() As Byte
        Dim stm As Stream = myAssembly.GetManifestResourceStream("SciCalc.hwandsw.wav")
        ReDim ba(CInt(stm.Length))
        stm.Read(ba, 0, CInt(stm.Length))
        stm.Close()
        Play(ba)
    End Sub
    Public Shared Sub ClickGrid()
        'Sound effect for cell pushes
        'Play embedded resource
        Dim myAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ba() As Byte
        ' Same sound as ClickItem.
        Dim stm As Stream = myAssembly.GetManifestResourceStream("SciCalc.hwandsw.wav")
        ReDim ba(CInt(stm.Length))
        stm.Read(ba, 0, CInt(stm.Length))
        stm.Close()
        Play(ba)
    End Sub
    Public Shared Sub PressDown()
        'Play embedded resource
        Dim myAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ba() As Byte
        Dim stm As Stream = myAssembly.GetManifestResourceStream("SciCalc.PressDown.wav")
        ReDim ba(CInt(stm.Length))
        stm.Read(ba, 0, CInt(stm.Length))
        stm.Close()
        Play(ba)
    End Sub
End Class
