Namespace Base
    ''' <summary>
    ''' RGBA colour held as four whole components, each kept in 0..255. Setters and constructors
    ''' replace out-of-range input with 255, not with the nearest limit. The arithmetic methods work
    ''' on R, G and B only and leave alpha unchanged.
    ''' </summary>
    <Serializable()> Public Class Color

#Region " Contained Class Variables "

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_R As Integer = 255
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_G As Integer = 255
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_B As Integer = 255
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Alpha As Integer = 255

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Constructor - R G B values 0..255 Alpha optional.
        ''' </summary>
        ''' <param name="R">Red component</param>
        ''' <param name="G">Green component</param>
        ''' <param name="B">Blue component</param>
        ''' <param name="Alpha">Alpha component</param>
        ''' <remarks></remarks>
        Sub New(Optional ByVal R As Integer = 255, _
                Optional ByVal G As Integer = 255, _
                Optional ByVal B As Integer = 255, _
                Optional ByVal Alpha As Integer = 255)
            ' Every constructor makes sure the shared Main.sysMessages object exists before this
            ' colour is used.
            If Main.sysMessages Is Nothing Then
                Main.sysMessages = New Support.Messages
            End If
            If R >= 0 And R <= 255 Then
                m_R = R
            Else
                m_R = 255
            End If
            If G >= 0 And G <= 255 Then
                m_G = G
            Else
                m_G = 255
            End If
            If B >= 0 And B <= 255 Then
                m_B = B
            Else
                m_B = 255
            End If
            If Alpha >= 0 And Alpha <= 255 Then
                m_Alpha = Alpha
            Else
                m_Alpha = 255
            End If
        End Sub
        ''' <summary>
        ''' Constructor - R G B values 0..1 Alpha optional.
        ''' </summary>
        ''' <param name="R">Red component</param>
        ''' <param name="G">Green component</param>
        ''' <param name="B">Blue component</param>
        ''' <param name="Alpha">Alpha component</param>
        ''' <remarks></remarks>
        Sub New(ByVal R As Double, _
                ByVal G As Double, _
                ByVal B As Double, _
                Optional ByVal Alpha As Double = 255)
            If Main.sysMessages Is Nothing Then
                Main.sysMessages = New Support.Messages
            End If
            ' Each fraction is scaled by 255 and rounded, so 0.5 gives 128 because Math.Round
            ' rounds halves to even. Results outside 0..255 become 255. If Alpha is omitted, its
            ' default of 255 scales to 65025 and is reset to 255, so the colour is opaque.
            m_R = CInt(Math.Round(R * 255, 0))
            If m_R < 0 Or m_R > 255 Then m_R = 255
            m_G = CInt(Math.Round(G * 255, 0))
            If m_G < 0 Or m_G > 255 Then m_G = 255
            m_B = CInt(Math.Round(B * 255, 0))
            If m_B < 0 Or m_B > 255 Then m_B = 255
            m_Alpha = CInt(Math.Round(Alpha * 255, 0))
            If m_Alpha < 0 Or m_Alpha > 255 Then m_Alpha = 255
        End Sub
        ''' <summary>
        ''' Constructor - Copy 
        ''' </summary>
        ''' <param name="Col">Color to copy</param>
        ''' <remarks></remarks>
        Sub New(ByVal Col As Color)
            If Main.sysMessages Is Nothing Then
                Main.sysMessages = New Support.Messages
            End If
            m_R = Col.R
            m_G = Col.G
            m_B = Col.B
            m_Alpha = Col.Alpha
        End Sub
        ''' <summary>
        ''' Constructor - Convert from Windows Color
        ''' </summary>
        ''' <param name="ColorWin">Color to convert</param>
        ''' <remarks></remarks>
        Sub New(ByVal ColorWin As System.Drawing.Color)
            If Main.sysMessages Is Nothing Then
                Main.sysMessages = New Support.Messages
            End If
            ' System.Drawing.Color components are bytes, so no range check is needed.
            m_R = ColorWin.R
            m_G = ColorWin.G
            m_B = ColorWin.B
            m_Alpha = ColorWin.A
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Red component 0..255
        ''' </summary>
        ''' <remarks></remarks>
        Public Property R() As Integer
            Get
                Return m_R
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 And Value <= 255 Then
                    m_R = Value
                Else
                    m_R = 255
                End If
            End Set
        End Property
        ''' <summary>
        ''' Green component 0..255
        ''' </summary>
        ''' <remarks></remarks>
        Public Property G() As Integer
            Get
                Return m_G
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 And Value <= 255 Then
                    m_G = Value
                Else
                    m_G = 255
                End If
            End Set
        End Property
        ''' <summary>
        ''' Blue component 0..255
        ''' </summary>
        ''' <remarks></remarks>
        Public Property B() As Integer
            Get
                Return m_B
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 And Value <= 255 Then
                    m_B = Value
                Else
                    m_B = 255
                End If
            End Set
        End Property
        ''' <summary>
        ''' Alpha component
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Alpha() As Integer
            Get
                Return m_Alpha
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 And Value <= 255 Then
                    m_Alpha = Value
                Else
                    m_Alpha = 255
                End If
            End Set
        End Property
        ''' <summary>
        ''' Double percent for red.  R=0.5 means 50% R.
        ''' When setting value, 1 is 100%, and .5 is 50%; values greater than 1 or less
        ''' than 0 are ignored.
        ''' </summary>
        ''' <value>Double 0..1</value>
        ''' <returns>Double 0..1</returns>
        ''' <remarks></remarks>
        Public Property dR() As Double
            Get
                ' Rounded to six places: 128 gives 0.501961.
                Return Math.Round(m_R / 255, 6)
            End Get
            Set(ByVal Value As Double)
                ' Values outside 0..1 leave the component unchanged. The same applies to dG, dB
                ' and dAlpha.
                If Value >= 0 And Value <= 1 Then
                    m_R = CInt(Math.Round(Value * 255, 0))
                End If
            End Set
        End Property
        ''' <summary>
        ''' Double percent for green.  G=0.5 means 50% G.
        ''' When setting value, 1 is 100%, and .5 is 50%; values greater than 1 or less
        ''' than 0 are ignored.
        ''' </summary>
        ''' <value>Double 0..1</value>
        ''' <returns>Double 0..1</returns>
        ''' <remarks></remarks>
        Public Property dG() As Double
            Get
                Return Math.Round(m_G / 255, 6)
            End Get
            Set(ByVal Value As Double)
                If Value >= 0 And Value <= 1 Then
                    m_G = CInt(Math.Round(Value * 255, 0))
                End If
            End Set
        End Property
        ''' <summary>
        ''' Double percent for blue.  B=0.5 means 50% B.
        ''' When setting value, 1 is 100%, and .5 is 50%; values greater than 1 or less
        ''' than 0 are ignored.
        ''' </summary>
        ''' <value>Double 0..1</value>
        ''' <returns>Double 0..1</returns>
        ''' <remarks></remarks>
        Public Property dB() As Double
            Get
                Return Math.Round(m_B / 255, 6)
            End Get
            Set(ByVal Value As Double)
                If Value >= 0 And Value <= 1 Then
                    m_B = CInt(Math.Round(Value * 255, 0))
                End If
            End Set
        End Property
        ''' <summary>
        ''' Double percent for Alpha.  Alpha=0.5 means 50% Alpha.
        ''' When setting value, 1 is 100%, and .5 is 50%; values greater than 1 or less
        ''' than 0 are ignored.
        ''' </summary>
        ''' <value>Double 0..1</value>
        ''' <returns>Double 0..1</returns>
        ''' <remarks></remarks>
        Public Property dAlpha() As Double
            Get
                Return Math.Round(m_Alpha / 255, 6)
            End Get
            Set(ByVal Value As Double)
                If Value >= 0 And Value <= 1 Then
                    m_Alpha = CInt(Math.Round(Value * 255, 0))
                End If
            End Set
        End Property
        ''' <summary>
        ''' String of (r,g,b,a)
        ''' </summary>
        ''' <value>(r,g,b,a)</value>
        ''' <returns>(r,g,b,a)</returns>
        ''' <remarks></remarks>
        Public Property RGBAString() As String
            Get
                Return m_R & "," & m_G & "," & m_B & "," & m_Alpha
            End Get
            Set(ByVal Value As String)
                ' The string is split again for each component, so it needs at least four
                ' comma-separated parts. Parsed values outside 0..255 become 255.
                m_R = Support.StringFn.MakeBArray(Value, ",")(0)
                If m_R < 0 Or m_R > 255 Then
                    m_R = 255
                End If
                m_G = Support.StringFn.MakeBArray(Value, ",")(1)
                If m_G < 0 Or m_G > 255 Then
                    m_G = 255
                End If
                m_B = Support.StringFn.MakeBArray(Value, ",")(2)
                If m_B < 0 Or m_B > 255 Then
                    m_B = 255
                End If
                m_Alpha = Support.StringFn.MakeBArray(Value, ",")(3)
                If m_Alpha < 0 Or m_Alpha > 255 Then
                    m_Alpha = 255
                End If
            End Set
        End Property
        ''' <summary>
        ''' String of (r,g,b)
        ''' </summary>
        ''' <value>(r,g,b)</value>
        ''' <returns>(r,g,b)</returns>
        ''' <remarks></remarks>
        Public Property ColorString() As String
            Get
                Return m_R & "," & m_G & "," & m_B
            End Get
            Set(ByVal Value As String)
                ' Only the first three parts are used, and alpha is left unchanged.
                m_R = Support.StringFn.MakeBArray(Value, ",")(0)
                If m_R < 0 Or m_R > 255 Then
                    m_R = 255
                End If
                m_G = Support.StringFn.MakeBArray(Value, ",")(1)
                If m_G < 0 Or m_G > 255 Then
                    m_G = 255
                End If
                m_B = Support.StringFn.MakeBArray(Value, ",")(2)
                If m_B < 0 Or m_B > 255 Then
                    m_B = 255
                End If
            End Set
        End Property
        ''' <summary>
        ''' Color in 24 bit integer format RGB
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Value must be positive and less than 16777215 or defaults to 16777215</remarks>
        Public Property RGB() As Long
            Get
                ' Red in the high byte and blue in the low byte: R=18, G=52, B=86 gives 86 + 13312
                ' + 1179648 = 1193046, which is 0x123456.
                Return m_B + m_G * 256 + m_R * 65536
            End Get
            Set(ByVal Value As Long)
                ' Out-of-range values give white. Alpha is always reset to opaque because this
                ' format carries no alpha.
                If Value > 16777215 Or Value < 0 Then
                    Value = 16777215
                End If
                m_R = (Value \ 65536) And 255
                m_G = (Value \ 256) And 255
                m_B = (Value \ 1) And 255
                m_Alpha = 255
            End Set
        End Property
        ''' <summary>
        ''' Hex24Rgb.  Input value should have "0x" prefix and 8 total chars with individual bit pairs
        ''' increasing in value as RGB left to rigth: e.g. 0xAABBCC
        ''' </summary>
        ''' <value>String of form "0xAABBCC" or checks for "x".</value>
        ''' <returns>String of the same form.</returns>
        ''' <remarks></remarks>
        Public Property Hex24c() As String
            Get
                ' Each component is padded to two hex digits, so 10 is written as "0A". Alpha is
                ' not written.
                Return "0x" & Right("0" & Hex(m_R).ToString, 2) & Right("0" & Hex(m_G).ToString, 2) & _
                Right("0" & Hex(m_B).ToString, 2)
            End Get
            Set(ByVal Value As String)
                ' The string is parsed once per component. Alpha is left unchanged.
                m_R = RGB24bitHextoColor(Value).R
                m_G = RGB24bitHextoColor(Value).G
                m_B = RGB24bitHextoColor(Value).B
            End Set
        End Property
        ''' <summary>
        ''' Hex32Rgba.  Input value may have a "0x" prefix followed by 8 chars with individual bit pairs
        ''' as RGBA left to right: e.g. 0xAABBCCDD
        ''' </summary>
        ''' <value>String of form "0xAABBCCDD" or "AABBCCDD".</value>
        ''' <returns>String of the same form.</returns>
        ''' <remarks></remarks>
        Public Property Hex24Ac(Optional ByVal bNoPrefix As Boolean = False) As String
            Get
                If Not bNoPrefix Then
                    Return "0x" & Right("0" & Hex(m_R).ToString, 2) & Right("0" & Hex(m_G).ToString, 2) & _
                    Right("0" & Hex(m_B).ToString, 2) & Right("0" & Hex(m_Alpha).ToString, 2)
                Else
                    Return Right("0" & Hex(m_R).ToString, 2) & Right("0" & Hex(m_G).ToString, 2) & _
                    Right("0" & Hex(m_B).ToString, 2) & Right("0" & Hex(m_Alpha).ToString, 2)
                End If
            End Get
            Set(ByVal Value As String)
                ' The "0x" prefix is matched without regard to case, so "0X" is also stripped.
                If StrComp(Left(Value, 2), "0x", CompareMethod.Text) = 0 Then
                    Value = Value.Substring(2)
                End If
                ' Anything other than exactly 8 hex digits after the prefix is ignored, and the
                ' colour keeps its old values.
                If Value.Length = 8 Then
                    m_R = Support.StringFn.HexToDec(Value.Substring(0, 2))
                    m_G = Support.StringFn.HexToDec(Value.Substring(2, 2))
                    m_B = Support.StringFn.HexToDec(Value.Substring(4, 2))
                    m_Alpha = Support.StringFn.HexToDec(Value.Substring(6, 2))
                End If
            End Set
        End Property
        ''' <summary>
        ''' RGBA integer format.  Values are less than zero if alpha is greater than 127!!
        ''' </summary>
        ''' <value>Integer, none negative</value>
        ''' <returns>Integer, which may be negative</returns>
        ''' <remarks></remarks>
        Public Property RGBA() As Long
            Get
                ' Alpha times 16777216 overflows Integer once alpha exceeds 127. This branch
                ' therefore sets the top bit through &H80000000, which is negative as an Integer
                ' literal and makes the Long result negative. For example, alpha 255 with R=G=B=0
                ' returns -16777216.
                If m_Alpha > 127 Then
                    Return ((m_Alpha - 128) * 16777216) Or &H80000000 Or m_R Or m_G * 256L Or m_B * 65536
                Else
                    ' Red is in the low byte, green in the next byte, and blue in the third. R=1,
                    ' G=2, B=3 with alpha 0 gives 1 + 512 + 196608 = 197121.
                    Return m_Alpha * 16777216 Or m_R Or m_G * 256L Or m_B * 65536
                End If
            End Get
            Set(ByVal Value As Long)
                m_R = Value And 255
                m_G = (Value >> 8) And 255
                m_B = (Value >> 16) And 255
                ' The mask keeps alpha within 0..255 for negative input too: -16777216 >> 24
                ' is -1, and -1 And 255 is 255.
                m_Alpha = (Value >> 24) And 255
            End Set
        End Property
        ''' <summary>
        ''' Same as RGB except in reverse pixel order (Used in D3DRender module)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Value must be positive and less than 16777215 or defaults to 16777215</remarks>
        Public Property BGR() As Long
            Get
                ' Swaps the low and high bytes of RGB, so 0x123456 becomes 0x563412.
                Return ((RGB And 255) << 16) Or (RGB And 65280) Or _
                    ((RGB And 16711680) >> 16)
            End Get
            Set(ByVal Value As Long)
                If Value > 16777215 Or Value < 0 Then
                    Value = 16777215
                End If
                ' In this layout the low byte is red. Out-of-range values give white, and alpha is
                ' reset to opaque.
                m_R = (Value \ 1) And 255
                m_G = (Value \ 256) And 255
                m_B = (Value \ 65536) And 255
                m_Alpha = 255
            End Set
        End Property

#End Region

#Region " Functions "

        ''' <summary>
        ''' Randomize Color
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Randomize() As Color
            ' Returns a new colour and leaves this one unchanged. Alpha stays at 255.
            Dim Color As New Color(255, 255, 255, 255)
            ' Reseeds Rnd from the system timer, so calls in quick succession can repeat colours.
            VBMath.Randomize()
            ' Rnd returns values in [0, 1), so each component lands in 0..255.
            Color.R = CInt(Math.Round(255 * Rnd(), 0))
            Color.G = CInt(Math.Round(255 * Rnd(), 0))
            Color.B = CInt(Math.Round(255 * Rnd(), 0))
            Return Color
        End Function
        ''' <summary>
        ''' Test for color equality
        ''' </summary>
        ''' <param name="Color">Color to compare</param>
        ''' <returns>True or false</returns>
        ''' <remarks></remarks>
        Public Function Compare(ByVal Color As Color) As Boolean
            ' Alpha is not compared.
            If m_R = Color.R And _
                m_G = Color.G And _
                m_B = Color.B Then
                Return True
            Else : Return False
            End If
        End Function
        ''' <summary>
        ''' Test for color greater than
        ''' </summary>
        ''' <param name="Color">Test against this color.</param>
        ''' <returns>True if color color is greater in value.</returns>
        ''' <remarks></remarks>
        Public Function gt(ByVal Color As Color) As Boolean
            ' Compares the sum of the RGB differences, not each component. For example, (255,0,0)
            ' against (0,128,127) differs by 0, so both gt and lt return False.
            If m_R - Color.R + (m_G - Color.G) + (m_B - Color.B) > 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Test for color less than
        ''' </summary>
        ''' <param name="Color">Test against this color.</param>
        ''' <returns>True if color less than object color.</returns>
        ''' <remarks></remarks>
        Public Function lt(ByVal Color As Color) As Boolean
            If m_R - Color.R + (m_G - Color.G) + (m_B - Color.B) < 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Subtract RGB values  If result is less than 0 set to 0 in that component.
        ''' </summary>
        ''' <param name="color">Color subtracted from current.</param>
        ''' <remarks></remarks>
        Public Sub Subtract(ByVal color As Color)
            ' Each component floors at 0. Alpha is left unchanged.
            m_R = m_R - color.R
            If m_R < 0 Then
                m_R = 0
            End If
            m_G = m_G - color.G
            If m_G < 0 Then
                m_G = 0
            End If
            m_B = m_B - color.B
            If m_B < 0 Then
                m_B = 0
            End If
        End Sub
        ''' <summary>
        ''' Add RGB values  If any results more than 255 limit to 255.
        ''' </summary>
        ''' <param name="color">Color added to current.</param>
        ''' <remarks></remarks>
        Public Sub Add(ByVal color As Color)
            ' Each component is capped at 255. Alpha is left unchanged.
            m_R = m_R + color.R
            If m_R > 255 Then
                m_R = 255
            End If
            m_G = m_G + color.G
            If m_G > 255 Then
                m_G = 255
            End If
            m_B = m_B + color.B
            If m_B > 255 Then
                m_B = 255
            End If
        End Sub
        ''' <summary>
        ''' Takes the highest value RGB couplets and applies them to this color.
        ''' </summary>
        ''' <param name="Color">Color to perform on.</param>
        ''' <remarks></remarks>
        Public Sub Union(ByVal Color As Color)
            ' Keeps the larger of each pair of RGB components. Alpha is left unchanged.
            If Color.R > m_R And Color.R <= 255 Then
                m_R = Color.R
            End If
            If Color.G > m_G And Color.G <= 255 Then
                m_G = Color.G
            End If
            If Color.B > m_B And Color.B <= 255 Then
                m_B = Color.B
            End If
        End Sub

        ''' <summary>
        ''' Takes the lowest value RGB couplets and applies it to this color.
        ''' </summary>
        ''' <param name="Color"></param>
        ''' <remarks></remarks>
        Public Sub Intersect(ByVal Color As Color)
            ' Keeps the smaller of each pair of RGB components. Alpha is left unchanged.
            If Color.R < m_R And Color.R >= 0 Then
                m_R = Color.R
            End If
            If Color.G < m_G And Color.G >= 0 Then
                m_G = Color.G
            End If
            If Color.B < m_B And Color.B >= 0 Then
                m_B = Color.B
            End If
        End Sub
        ''' <summary>
        ''' Average two colors.
        ''' </summary>
        ''' <param name="Color"></param>
        ''' <remarks></remarks>
        Public Sub Average(ByVal Color As Color)
            ' Math.Round rounds halves to even: 1 and 2 average to 2, while 2 and 3 average to 2.
            m_R = CInt(Math.Round((Color.R + m_R) / 2, 0))
            m_G = CInt(Math.Round((Color.G + m_G) / 2, 0))
            m_B = CInt(Math.Round((Color.B + m_B) / 2, 0))
        End Sub
        ''' <summary>
        ''' Divide by a number.
        ''' </summary>
        ''' <param name="Divisor"></param>
        ''' <remarks></remarks>
        Public Sub Divide(ByVal Divisor As Integer)
            ' A zero divisor leaves the colour unchanged.
            If Divisor = 0 Then
                Exit Sub
            End If
            m_R = CInt(Math.Round(m_R / Divisor, 0))
            m_G = CInt(Math.Round(m_G / Divisor, 0))
            m_B = CInt(Math.Round(m_B / Divisor, 0))
        End Sub
        ''' <summary>
        ''' Divide each couplet in the color by the corresponding couplet in the argument.
        ''' </summary>
        ''' <param name="Color"></param>
        ''' <remarks></remarks>
        Public Sub Divide(ByVal Color As Color)
            ' A zero component in the divisor leaves the matching component unchanged.
            If Color.R = 0 Then
            Else
                m_R = CInt(Math.Round(m_R / Color.R, 0))
            End If
            If Color.G = 0 Then
            Else
                m_G = CInt(Math.Round(m_G / Color.G, 0))
            End If
            If Color.B = 0 Then
            Else
                m_B = CInt(Math.Round(m_B / Color.B, 0))
            End If
        End Sub
        ''' <summary>
        ''' Multiply by an integer.
        ''' </summary>
        ''' <param name="Factor">Integer to multiply by.</param>
        ''' <remarks>Negative factors are ignored.</remarks>
        Public Sub Multiply(ByVal Factor As Integer)
            ' A factor of 0 gives black and keeps alpha. Results are capped at 255.
            If Factor >= 0 Then
                m_R = m_R * Factor
                If m_R > 255 Then
                    m_R = 255
                End If
                m_G = m_G * Factor
                If m_G > 255 Then
                    m_G = 255
                End If
                m_B = m_B * Factor
                If m_B > 255 Then
                    m_B = 255
                End If
            End If
        End Sub
        ''' <summary>
        ''' Multiply by a color.
        ''' </summary>
        ''' <param name="Color">Color to multiply by.</param>
        ''' <remarks></remarks>
        Public Sub Multiply(ByVal Color As Color)
            If True Then
                ' Components are multiplied as whole 0..255 values, so 2 times 200 gives 400,
                ' which is capped at 255. Alpha is left unchanged.
                m_R = m_R * Color.R
                If m_R > 255 Then
                    m_R = 255
                End If
                m_G = m_G * Color.G
                If m_G > 255 Then
                    m_G = 255
                End If
                m_B = m_B * Color.B
                If m_B > 255 Then
                    m_B = 255
                End If
            End If
        End Sub
        ''' <summary>
        ''' Create new color.
        ''' </summary>
        ''' <param name="R"></param>
        ''' <param name="G"></param>
        ''' <param name="B"></param>
        ''' <param name="Alpha"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Input(Optional ByVal R As Integer = 255, _
                Optional ByVal G As Integer = 255, _
                Optional ByVal B As Integer = 255, _
                Optional ByVal Alpha As Integer = 255) As Color
            Dim ColorNew As New Color(R, G, B, Alpha)
            Return ColorNew
        End Function
        ''' <summary>
        ''' Create new color.
        ''' </summary>
        ''' <param name="dR"></param>
        ''' <param name="dG"></param>
        ''' <param name="dB"></param>
        ''' <param name="dAlpha"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function InputDouble(Optional ByVal dR As Double = 1, _
                Optional ByVal dG As Double = 1, _
                Optional ByVal dB As Double = 1, _
                Optional ByVal dAlpha As Double = 1) As Color
            Dim ColorNew As New Color(dR, dG, dB, dAlpha)
            Return ColorNew
        End Function
        ''' <summary>
        ''' Create Null Color
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function InputNull() As Color
            ' Integer literals select the 0..255 constructor, so this is opaque black.
            Dim ColorNew As New Color(0, 0, 0)
            Return ColorNew
        End Function
        ''' <summary>
        ''' Create Null Color
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function InputNullNull() As Color
            ' Black with alpha 0, which is fully transparent.
            Dim ColorNew As New Color(0, 0, 0, 0)
            Return ColorNew
        End Function
        ''' <summary>
        ''' Convert a 12 bit hex string (as least significant 12 bits of a long integer
        ''' to a color.  Proceed from most significant bit to least significant.
        ''' Alpha is 255 so it is assumed that we are not interested in it.
        ''' </summary>
        ''' <param name="strHex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function RGB12bitHextoColor(ByVal strHex As String) As Color
            Dim ColorNew As New Color(255, 255, 255, 255)
            ' Replacing "0x" with "&H" lets CLng read the text as hex. Without either prefix, the
            ' text is parsed as decimal.
            If StrComp(Left(strHex, 2), "0x", CompareMethod.Text) = 0 Then
                strHex = Replace(strHex, "0x", "&H", 1, 1, CompareMethod.Text)
            End If
            ' Each 4-bit digit is scaled by 16, so "0xF80" gives R=240, G=128, B=0.
            ColorNew.R = ((CLng(strHex) \ 256) And 15) * 16
            ColorNew.G = ((CLng(strHex) \ 16) And 15) * 16
            ColorNew.B = (CLng(strHex) And 15) * 16
            Return ColorNew
        End Function
        ''' <summary>
        ''' Convert a 24 bit hex string to a color.
        ''' </summary>
        ''' <param name="strHex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function RGB24bitHextoColor(ByVal strHex As String) As Color
            Dim ColorNew As New Color(255, 255, 255, 255)
            ' Replacing "0x" with "&H" lets CLng read the text as hex. Without either prefix, the
            ' text is parsed as decimal.
            If StrComp(Left(strHex, 2), "0x", CompareMethod.Text) = 0 Then
                strHex = Replace(strHex, "0x", "&H", 1, 1, CompareMethod.Text)
            End If
            ' 0x123456 gives R=18, G=52, B=86. Alpha stays 255.
            ColorNew.R = (CLng(strHex) \ 65536) And 255
            ColorNew.G = (CLng(strHex) \ 256) And 255
            ColorNew.B = (CLng(strHex) And 255)
            Return ColorNew
        End Function
        ''' <summary>
        ''' Convert to .NET Drawing Color.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DrawingColor() As System.Drawing.Color
            ' FromArgb takes alpha first.
            Return System.Drawing.Color.FromArgb(m_Alpha, m_R, m_G, m_B)
        End Function
        ''' <summary>
        ''' Compare two colors by their RGB value.
        ''' </summary>
        ''' <param name="obj1"></param>
        ''' <param name="obj2"></param>
        ''' <returns>theSecond if the first color is greater, otherwise theFirst.</returns>
        ''' <remarks></remarks>
        Public Shared Function Comp(ByVal obj1 As Object, ByVal obj2 As Object) As Enums.comparison
            ' Both arguments must be Color instances. Alpha is ignored because the comparison uses
            ' the 24-bit RGB value.
            Dim Color1 As Color = CType(obj1, Color)
            Dim Color2 As Color = CType(obj2, Color)
            ' Equal colours return theFirst.
            If Color1.RGB > Color2.RGB Then
                Return Enums.comparison.theSecond
            End If
            Return Enums.comparison.theFirst
        End Function

        Public Delegate Function Smaller(ByVal obj1 As Object, ByVal obj2 As Object) As Enums.comparison

#End Region

    End Class
End Namespace
