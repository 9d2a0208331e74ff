''' <summary>
''' Holds the backlight on, plays the four menu sounds, then releases it.
''' </summary>
Module Example
    Sub Main()
        Dim light As New Backlight()
        light.Activate()
        PlaySound.MenuPop()
        PlaySound.ClickItem()
        PlaySound.ClickGrid()
        PlaySound.PressDown()
        light.Release()
    End Sub
End Module
