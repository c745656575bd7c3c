' Holds a fixed palette as shared Color fields that the rest of the program reads directly, with
' no instance needed. Every field is set by the type's initializer before its first use. The
' fields are writable rather than ReadOnly, so assigning one changes that colour for every later
' reader in the process.
Namespace Lorbeto
Public Class cColours

  ' ------------------------------------------
  ' Commonly Used Base Colours
  ' ------------------------------------------
  Public Shared BlackInk As Color = Color.Black
  ''' <summary>
  ''' Three-argument FromArgb takes red, green and blue, with alpha fixed at 255, so every colour
  ''' built this way is fully opaque.
  ''' </summary>
  Public Shared RedInk As Color = Color.FromArgb(255, 0, 0)
  Public Shared DarkRedInk As Color = Color.FromArgb(192, 0, 0)
  Public Shared BlueInk As Color = Color.FromArgb(0, 0, 255)
  Public Shared GreyInk As Color = Color.FromArgb(128, 128, 128)
  Public Shared FaintGreyInk As Color = Color.FromArgb(248, 248, 248)
  Public Shared LightGreyInk As Color = Color.FromArgb(192, 192, 192)
  Public Shared PaleGreyInk As Color = Color.FromArgb(240, 240, 240)
  Public Shared DarkGreyInk As Color = Color.FromArgb(40, 40, 40)
  Public Shared MidBlueInk As Color = Color.FromArgb(0, 204, 238)
  Public Shared TurquoiseInk As Color = Color.FromArgb(0, 170, 221)
  Public Shared PaleOrangeInk As Color = Color.FromArgb(255, 170, 51)
  Public Shared PurpleInk As Color = Color.FromArgb(128, 0, 128)
  Public Shared LightBlueInk As Color = Color.FromArgb(0, 255, 255)
  Public Shared OrangeInk As Color = Color.FromArgb(255, 128, 0)
  ''' <summary>
  ''' Color.White and Color.Black are named colours, and Color equality also compares named state.
  ''' So WhiteInk = Grey0 and BlackInk = Grey100 are False even though their ARGB values match;
  ''' compare ToArgb() when matching by value.
  ''' </summary>
  Public Shared WhiteInk As Color = Color.White
  Public Shared BrownInk As Color = Color.FromArgb(128, 64, 0)
  Public Shared GreenInk As Color = Color.FromArgb(0, 176, 0)
  Public Shared DarkGreenInk As Color = Color.FromArgb(0, 128, 0)
  Public Shared PaleGreenInk As Color = Color.FromArgb(128, 255, 128)

  ' ------------------------------------------
  ' Greyscale Users
  ' ------------------------------------------
  Public Shared Grey100 As Color = Color.FromArgb(0, 0, 0)
  ''' <summary>
  ''' The number after Grey is how dark the shade is: channels fall from 255 at Grey0 to 0 at
  ''' Grey100. Steps are about 13 per 5 points, but the scale is not exact; for example, Grey25 is
  ''' 193 where a straight 75% would give 191.
  ''' </summary>
  Public Shared Grey95 As Color = Color.FromArgb(8, 8, 8)
  Public Shared Grey90 As Color = Color.FromArgb(24, 24, 24)
  Public Shared Grey85 As Color = Color.FromArgb(37, 37, 37)
  Public Shared Grey80 As Color = Color.FromArgb(50, 50, 50)
  Public Shared Grey75 As Color = Color.FromArgb(63, 63, 63)
  Public Shared Grey70 As Color = Color.FromArgb(77, 77, 77)
  Public Shared Grey65 As Color = Color.FromArgb(90, 90, 90)
  Public Shared Grey60 As Color = Color.FromArgb(103, 103, 103)
  Public Shared Grey55 As Color = Color.FromArgb(115, 115, 115)
  ''' <summary>
  ''' This has the same value as GreyInk, so the two are interchangeable in drawing.
  ''' </summary>
  Public Shared Grey50 As Color = Color.FromArgb(128, 128, 128)
  Public Shared Grey45 As Color = Color.FromArgb(141, 141, 141)
  Public Shared Grey40 As Color = Color.FromArgb(154, 154, 154)
  Public Shared Grey35 As Color = Color.FromArgb(167, 167, 167)
  Public Shared Grey30 As Color = Color.FromArgb(180, 180, 180)
  Public Shared Grey25 As Color = Color.FromArgb(193, 193, 193)
  Public Shared Grey20 As Color = Color.FromArgb(206, 206, 206)
  Public Shared Grey15 As Color = Color.FromArgb(218, 218, 218)
  Public Shared Grey10 As Color = Color.FromArgb(230, 230, 230)
  Public Shared Grey5 As Color = Color.FromArgb(242, 242, 242)
  Public Shared Grey0 As Color = Color.FromArgb(255, 255, 255)

  ' additional colours
  Public Shared YellowInk As Color = Color.FromArgb(255, 255, 0)
  Public Shared DarkYellowInk As Color = Color.FromArgb(96, 96, 0)

  ''' <summary>
  ''' PinkInk has the same value as PastelPurple.
  ''' </summary>
  Public Shared PinkInk As Color = Color.FromArgb(255, 192, 255)

  ' light intense colours
  Public Shared PastelRed As Color = Color.FromArgb(255, 192, 192)
  ''' <summary>
  ''' Unlike the other pastels, which keep their weaker channels at 192, this one has blue at 0, so
  ''' it is a strong yellow-orange rather than a pale tint.
  ''' </summary>
  Public Shared PastelOrange As Color = Color.FromArgb(255, 208, 0)
  Public Shared PastelYellow As Color = Color.FromArgb(255, 255, 192)
  Public Shared PastelGreen As Color = Color.FromArgb(192, 255, 192)
  Public Shared PastelCyan As Color = Color.FromArgb(192, 255, 255)
  Public Shared PastelBlue As Color = Color.FromArgb(192, 192, 255)
  Public Shared PastelPurple As Color = Color.FromArgb(255, 192, 255)

  ' very pale colours
  Public Shared FaintGreen As Color = Color.FromArgb(225, 252, 222)
  Public Shared FaintRed As Color = Color.FromArgb(255, 246, 243)

End Class
End Namespace
