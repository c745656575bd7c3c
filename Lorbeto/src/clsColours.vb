' Holds a named palette of System.Drawing colours as public instance fields, so each new
' clsColours starts with these values and any caller holding that instance can reassign one for
' everyone else who shares it. Every colour is built with the three-argument FromArgb, which makes
' it fully opaque; hex and decimal literals are interchangeable.
Option Explicit On

Imports System.Drawing

Namespace Lorbeto
Public Class clsColours
    Public BlackInk As Color = Color.Black
    Public RedInk As Color = Color.FromArgb(255, 0, 0)
    Public DarkRedInk As Color = Color.FromArgb(192, 0, 0)
    Public BlueInk As Color = Color.FromArgb(0, 0, 255)
    ''' <summary>
    ''' GreyInk equals Grey50 at 128 per channel, so changing one field does not change the other.
    ''' </summary>
    Public GreyInk As Color = Color.FromArgb(128, 128, 128)
    Public FaintGreyInk As Color = Color.FromArgb(248, 248, 248)
    Public LightGreyInk As Color = Color.FromArgb(192, 192, 192)
    Public PaleGreyInk As Color = Color.FromArgb(240, 240, 240)
    Public DarkGreyInk As Color = Color.FromArgb(40, 40, 40)
    Public MidBlueInk As Color = Color.FromArgb(&H0, &HCC, &HEE)
    Public TurquoiseInk As Color = Color.FromArgb(&H0, &HAA, &HDD)
    Public PaleOrangeInk As Color = Color.FromArgb(&HFF, &HAA, &H33)
    Public PurpleInk As Color = Color.FromArgb(&H80, &H0, &H80)
    Public LightBlueInk As Color = Color.FromArgb(&H0, &HFF, &HFF)
    Public OrangeInk As Color = Color.FromArgb(&HFF, &H80, &H0)
    Public WhiteInk As Color = Color.White
    Public BrownInk As Color = Color.FromArgb(&H80, &H40, &H0)
    Public GreenInk As Color = Color.FromArgb(0, 176, 0)
    Public DarkGreenInk As Color = Color.FromArgb(0, 128, 0)
    Public PaleGreenInk As Color = Color.FromArgb(128, 255, 128)

    ''' <summary>
    ''' GreyN reads as N percent darkness: Grey100 is black with every channel 0, Grey0 is white at
    ''' 255, and each step of 5 moves the channel by about 13, e.g. Grey50 is &amp;H80 = 128 and
    ''' Grey45 is &amp;H8D = 141.
    ''' </summary>
    Public Grey100 As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' The two darkest steps differ: Grey95 is 8 and Grey90 is &amp;H18 = 24.
    ''' </summary>
    Public Grey95 As Color = Color.FromArgb(&H8, &H8, &H8)
    Public Grey90 As Color = Color.FromArgb(&H18, &H18, &H18)
    Public Grey85 As Color = Color.FromArgb(&H25, &H25, &H25)
    Public Grey80 As Color = Color.FromArgb(&H32, &H32, &H32)
    Public Grey75 As Color = Color.FromArgb(&H3F, &H3F, &H3F)
    Public Grey70 As Color = Color.FromArgb(&H4D, &H4D, &H4D)
    Public Grey65 As Color = Color.FromArgb(&H5A, &H5A, &H5A)
    Public Grey60 As Color = Color.FromArgb(&H67, &H67, &H67)
    Public Grey55 As Color = Color.FromArgb(&H73, &H73, &H73)
    Public Grey50 As Color = Color.FromArgb(&H80, &H80, &H80)
    Public Grey45 As Color = Color.FromArgb(&H8D, &H8D, &H8D)
    Public Grey40 As Color = Color.FromArgb(&H9A, &H9A, &H9A)
    Public Grey35 As Color = Color.FromArgb(&HA7, &HA7, &HA7)
    Public Grey30 As Color = Color.FromArgb(&HB4, &HB4, &HB4)
    Public Grey25 As Color = Color.FromArgb(&HC1, &HC1, &HC1)
    Public Grey20 As Color = Color.FromArgb(&HCE, &HCE, &HCE)
    Public Grey15 As Color = Color.FromArgb(&HDA, &HDA, &HDA)
    Public Grey10 As Color = Color.FromArgb(&HE6, &HE6, &HE6)
    Public Grey5 As Color = Color.FromArgb(&HF2, &HF2, &HF2)
    Public Grey0 As Color = Color.FromArgb(&HFF, &HFF, &HFF)

    Public YellowInk As Color = Color.FromArgb(255, 255, 0)
    Public DarkYellowInk As Color = Color.FromArgb(96, 96, 0)
    Public PinkInk As Color = Color.FromArgb(255, 192, 255)

    Public PastelRed As Color = Color.FromArgb(255, 192, 192)
    Public PastelOrange As Color = Color.FromArgb(255, 208, 0)
    Public PastelYellow As Color = Color.FromArgb(255, 255, 192)
    Public PastelGreen As Color = Color.FromArgb(192, 255, 192)
    Public PastelCyan As Color = Color.FromArgb(192, 255, 255)
    Public PastelBlue As Color = Color.FromArgb(192, 192, 255)
    ''' <summary>
    ''' Same RGB as PinkInk (255, 192, 255); the two are separate fields and can be changed
    ''' independently.
    ''' </summary>
    Public PastelPurple As Color = Color.FromArgb(255, 192, 255)

    ''' <summary>
    ''' FaintGreen and FaintRed are near-white tints, with each channel at 222 or above.
    ''' </summary>
    Public FaintGreen As Color = Color.FromArgb(225, 252, 222)
    Public FaintRed As Color = Color.FromArgb(255, 246, 243)

End Class
End Namespace
