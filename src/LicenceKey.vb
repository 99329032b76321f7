Public Class LicenceKey
    Protected Const KEY_VERSION As Integer = 1     'The version of this Licence implementation. Other versions differs in the used algorythms.

#Region " Public Variables "

    Public Version As Long
    Public SerialNumber As Long
    Public ExpiryYear As Short
    Public ExpiryMonth As Byte
    Public ExpiryDay As Byte
    Public Days As Byte
    Public EvaluationMode As Boolean
    Public ExpiryVisible As Boolean

#End Region

#Region " Constructor "

    'Instantiates a LicenceKey object that generates
    'Licence Keys for developer use. Use GetKeyString()
    'to get the desired key string.
    Public Sub New()
    End Sub 'New

    'Instantiates a LicenceKey object from a given key
    'string and checks if the key is valid.
    Public Sub New(ByVal key As String)
        If key Is Nothing Then
            Throw New ArgumentNullException("")
        End If
        If key.Length <> 16 Then
            Throw New ArgumentException("")
        End If

        Dim tempBits() As Boolean
        Dim tempBinary As String
        Dim i As Integer

        'Convert the input string to a boolean array.
        tempBits = KeyToBits(key)

        'Decrypt the bits.
        DeshuffleBits(tempBits)
        InvertEvenBits(tempBits)

        'Check 255-parity bits.
        If Not CheckKeyParity(tempBits) Then
            Throw New FormatException("")
        End If

        'Get the Key Version (bits 8-19)
        tempBinary = ""
        For i = 8 To 19
            tempBinary &= BooleanTo01(tempBits(i))
        Next i
        Me.Version = BinaryToLong(tempBinary)
        If Me.Version <> KEY_VERSION Then
            Throw New ArgumentException("")
        End If

        'Get the Serial Number (bits 20-43)
        tempBinary = ""
        For i = 20 To 43
            tempBinary &= BooleanTo01(tempBits(i))
        Next i
        Me.SerialNumber = BinaryToLong(tempBinary)

        'Get the Expiry Year (bits 44-49)
        tempBinary = ""
        For i = 44 To 49
            tempBinary &= BooleanTo01(tempBits(i))
        Next
        Me.ExpiryYear = CShort(BinaryToLong(tempBinary) + 2005)

        'Get the Expiry Month (bits 50-53)
        tempBinary = ""
        For i = 50 To 53
            tempBinary &= BooleanTo01(tempBits(i))
        Next
        Me.ExpiryMonth = CByte(BinaryToLong(tempBinary))

        'Get the Expiry Day (bits 54-56)
        tempBinary = ""
        For i = 54 To 56
            tempBinary &= BooleanTo01(tempBits(i))
        Next
        Me.ExpiryDay = CByte(BinaryToLong(tempBinary))

        'Get the Days (bits 57-59)
        tempBinary = ""
        For i = 57 To 59
            tempBinary &= BooleanTo01(tempBits(i))
        Next i
        Me.Days = CByte(BinaryToLong(tempBinary))

        'Get the EvaluationMode (bit 70)
        Me.EvaluationMode = tempBits(70)

        'Get the ExpiryVisible (bit 71) Option
        Me.ExpiryVisible = tempBits(71)

        _keyString = key
    End Sub 'New

#End Region

#Region " Private Functions "

    'Converts a text string to a boolean array. Each byte of the
    'given string is presented by 5 bits in the returned value.
    Private Shared Function KeyToBits(ByVal key As String) As Boolean()
        If key Is Nothing Then
            Throw New ArgumentNullException("")
        End If

        Dim binaryString As String
        Dim index As Short
        Dim keyChar As Short
        Dim bits() As Boolean = DirectCast(Array.CreateInstance(GetType(Boolean), key.Length * 5), Boolean())

        'The only valid key length is 16 for now.
        'As the length of the key string tells us nothing
        'about its bit length, we have to convert valid
        'characters into 5-bit values.
        For keyChar = 1 To CShort(key.Length)
            'Convert a single character into a numeric value.
            index = CShort(FromKeyCharToInteger(Mid$(key, keyChar, 1)))
            If index < 0 Then
                'Bad Character detected
                Throw New FormatException
            End If
            'Convert the numeric value into a 5-bit binary number.
            binaryString = LongToBinary(index)
            binaryString = binaryString.PadLeft(5, "0"c)
            'Add the bits to the bit array
            For index = 0 To 4
                bits((keyChar - 1) * 5 + index) = BitToBoolean(CInt(Mid$(binaryString, index + 1, 1)))
            Next index
        Next keyChar

        Return bits
    End Function 'KeyToBits

#End Region

#Region " Public Functions "

#Region " Key Generator Helper Functions "

    'Converts internal variables to license key string.
    'This function is used by the Key Generator.
    Public Function GetKeyString() As String
        Dim keyString As String
        Dim tempBits(80) As Boolean
        Dim tempBinary As String
        Dim i As Integer

        'Check if the key string has been already generated.
        If _keyString.Length > 0 Then
            Return _keyString
        End If

        'Put zeroes in the array
        For i = 0 To 79
            tempBits(i) = False
        Next i

        'Put 8 random bits to positions 0-7
        tempBinary = LongToBinary(CLng(Int(CSng(Rnd()) * 256)))
        tempBinary = tempBinary.PadLeft(8, "0"c)
        For i = 0 To 7
            tempBits(i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Write the Key Version to bits 8-19
        tempBinary = LongToBinary(Me.Version)
        tempBinary = tempBinary.PadLeft(12, "0"c)
        For i = 0 To 11
            tempBits(8 + i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Write the Serial Number to bits 20-43
        tempBinary = LongToBinary(Me.SerialNumber)
        tempBinary = tempBinary.PadLeft(24, "0"c)
        For i = 0 To 23
            tempBits(20 + i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Write the Expiry Year to bits 44-49
        tempBinary = LongToBinary(Me.ExpiryYear - 2005)
        tempBinary = tempBinary.PadLeft(6, "0"c)
        For i = 0 To 5
            tempBits(44 + i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Write the Expiry Month to bits 50-53
        tempBinary = LongToBinary(Me.ExpiryMonth)
        tempBinary = tempBinary.PadLeft(4, "0"c)
        For i = 0 To 3
            tempBits(50 + i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Write the Expiry Day to bits 54-56
        tempBinary = LongToBinary(Me.ExpiryDay)
        tempBinary = tempBinary.PadLeft(3, "0"c)
        For i = 0 To 2
            tempBits(54 + i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Write the Days to bits 57-59
        tempBinary = LongToBinary(Me.Days)
        tempBinary = tempBinary.PadLeft(3, "0"c)
        For i = 0 To 2
            tempBits(57 + i) = BitToBoolean(CInt(Mid$(tempBinary, i + 1, 1)))
        Next i

        'Set the Evaluation Mode bit (70)
        tempBits(70) = Me.EvaluationMode

        'Set the ExpiryVisible (bit 71) Option
        tempBits(71) = Me.ExpiryVisible

        'Ecrypt bits.
        Call SetKeyParity(tempBits)
        Call InvertEvenBits(tempBits)
        Call ShuffleBits(tempBits)

        keyString = BitsToKey(tempBits)

        Return keyString
    End Function 'GetKeyString

    'Converts the bit array to text string.
    Private Shared Function BitsToKey(ByVal bits() As Boolean) As String
        Dim temp As String
        Dim keyChar As String = ""

        For k As Short = 0 To CShort(bits.Length / 5 - 1)
            temp = ""
            For i As Short = 0 To 4
                temp &= BooleanTo01(bits(k * 5 + i))
            Next i
            keyChar &= FromIntegerToKeyChar(CInt(BinaryToLong(temp)))
        Next k

        Return keyChar
    End Function 'BitsToKey

#End Region

    'Converts a character of a license key string into
    'a 5-bit numeric value keeping the Crockford's rule.
    Private Shared Function FromKeyCharToInteger(ByVal inKeyChar As String) As Integer
        Select Case inKeyChar
            Case "A"
                Return 15
            Case "B"
                Return 8
            Case "C"
                Return 14
            Case "D"
                Return 21
            Case "E"
                Return 10
            Case "F"
                Return 16
            Case "G"
                Return 28
            Case "H"
                Return 2
            Case "J"
                Return 7
            Case "K"
                Return 18
            Case "L"
                Return 27
            Case "M"
                Return 12
            Case "N"
                Return 31
            Case "P"
                Return 1
            Case "Q"
                Return 5
            Case "R"
                Return 0
            Case "S"
                Return 20
            Case "T"
                Return 30
            Case "U"
                Return 13
            Case "V"
                Return 23
            Case "W"
                Return 26
            Case "X"
                Return 3
            Case "Y"
                Return 22
            Case "Z"
                Return 4
                'numerals
            Case "2"
                Return 24
            Case "3"
                Return 17
            Case "4"
                Return 9
            Case "5"
                Return 19
            Case "6"
                Return 29
            Case "7"
                Return 6
            Case "8"
                Return 25
            Case "9"
                Return 11
            Case Else      'invalid character
                Return -1  'indicates the character wasn't recognized
        End Select
    End Function 'FromKeyCharToInteger

    'Converts a sting of five bits into its character
    'representation keeping the Crockford's rule.
    Private Shared Function FromIntegerToKeyChar(ByVal inInteger As Integer) As String
        Select Case inInteger
            Case 0 : Return "R"
            Case 1 : Return "P"
            Case 2 : Return "H"
            Case 3 : Return "X"
            Case 4 : Return "Z"
            Case 5 : Return "Q"
            Case 6 : Return "7"
            Case 7 : Return "J"
            Case 8 : Return "B"
            Case 9 : Return "4"
            Case 10 : Return "E"
            Case 11 : Return "9"
            Case 12 : Return "M"
            Case 13 : Return "U"
            Case 14 : Return "C"
            Case 15 : Return "A"
            Case 16 : Return "F"
            Case 17 : Return "3"
            Case 18 : Return "K"
            Case 19 : Return "5"
            Case 20 : Return "S"
            Case 21 : Return "D"
            Case 22 : Return "Y"
            Case 23 : Return "V"
            Case 24 : Return "2"
            Case 25 : Return "8"
            Case 26 : Return "W"
            Case 27 : Return "L"
            Case 28 : Return "G"
            Case 29 : Return "6"
            Case 30 : Return "T"
            Case 31 : Return "N"
            Case Else : Return CStr(-1)
        End Select
    End Function 'FromIntegerToKeyChar

#Region " 101/4 bit Ecryption "

    'Shuffles bits in a 10*8-bit array like one of a transpositional cipher
    Private Sub ShuffleBits(ByRef inBits() As Boolean)
        Dim from As Integer
        Dim temp As Boolean
        Dim too As Integer
        For i As Integer = 27 To 528 Step 3
            from = i Mod 80
            too = ((i * 2 + 5) * 3) Mod 80
            temp = inBits(from)
            inBits(from) = inBits(too)
            inBits(too) = temp
        Next i
    End Sub 'ShuffleBits

    'Unevrypts shuffled keys
    Private Sub DeshuffleBits(ByRef inBits() As Boolean)
        Dim from As Integer
        Dim temp As Boolean
        Dim too As Integer
        For i As Long = 528 To 27 Step -3
            from = CInt(i Mod 80)
            too = CInt(((i * 2 + 5) * 3) Mod 80)
            temp = inBits(from)
            inBits(from) = inBits(too)
            inBits(too) = temp
        Next i
    End Sub 'DeshuffleBits

    Private Shared Function BooleanTo01(ByVal inboolean As Boolean) As String
        If inboolean Then
            Return "1"
        Else
            Return "0"
        End If
    End Function 'BooleanTo01

    Private Sub InvertEvenBits(ByRef inBits() As Boolean)
        For i As Integer = 1 To 79 Step 2
            inBits(i) = Not inBits(i)
        Next i
    End Sub 'InvertEvenBits

    Private Function CheckKeyParity(ByRef inBits() As Boolean) As Boolean
        Dim tempBinary As String
        Dim keyParity(10) As Integer
        Dim tempSum As Integer

        For i As Integer = 0 To 9
            tempBinary = ""
            For j As Integer = 0 To 7
                tempBinary &= BooleanTo01(inBits(i * 8 + j))
            Next j
            'Converts this particular 8-bit group into integer
            keyParity(i) = CInt(BinaryToLong(tempBinary))
        Next i
        'Calculate the parity byte
        tempSum = 0
        For i As Integer = 0 To 8
            tempSum = (tempSum + keyParity(i)) Mod 256
        Next i
        'Return true if the parity bytes are equal.
        If tempSum = keyParity(9) Then
            Return True
        Else
            Return False
        End If
    End Function 'CheckKeyParity

    Private Sub SetKeyParity(ByRef InBits() As Boolean)
        Dim TempBinary As String
        Dim KeyParity(10) As Integer
        Dim TempSum As Integer

        For i As Integer = 0 To 8
            TempBinary = ""
            For j As Integer = 0 To 7
                TempBinary &= BooleanTo01(InBits(i * 8 + j))
            Next j
            'Converts this particular 8-bit group into integer
            KeyParity(i) = CInt(BinaryToLong(TempBinary))
        Next i

        'Calculate the parity byte
        TempSum = 0
        For i As Integer = 0 To 8
            TempSum = (TempSum + KeyParity(i)) Mod 256
        Next i
        'Write the 10th byte to the 10th 8-bit group
        TempBinary = LongToBinary(TempSum)
        TempBinary = TempBinary.PadLeft(8, "0"c)
        For i As Integer = 0 To 7
            InBits(72 + i) = BitToBoolean(CInt(Mid$(TempBinary, i + 1, 1)))
        Next i
    End Sub 'SetKeyParity

#End Region

#Region " Conversions "

    'Converts a 1 to True and a 0 to False
    Private Shared Function BitToBoolean(ByVal InBit As Integer) As Boolean
        If InBit = 0 Then
            'Zero
            Return False
        Else
            'Most probably One
            Return True
        End If
    End Function 'BitToBoolean

    'Converts a long to a binary string
    Private Shared Function LongToBinary(ByVal value As Long) As String
        Dim temp As String = ""

        'Convert the number
        For j As Short = 31 To 0 Step -1
            If value >= 2 ^ j Then
                temp &= "1"
                value = CLng(value - (2 ^ j))
            Else
                temp &= "0"
            End If
        Next

        'Remove leading zeros
        While Left$(temp, 1) = "0"
            temp = Mid$(temp, 2)
        End While

        'Handle 0 binary properly
        If Len(temp) <= 0 Then
            temp = "0"
        End If

        Return temp
    End Function 'LongToBinary

    'Converts a binary string into long data type
    Private Shared Function BinaryToLong(ByVal inBinary As String) As Long
        Dim temp As String
        Dim k As Short
        Dim value As Long

        temp = inBinary
        k = 0
        value = 0

        While Len(temp) > 0
            If Right$(temp, 1) <> "0" Then
                value = CLng(value + (2 ^ k))
            End If
            k = CShort(k + 1)
            temp = Left$(temp, Len(temp) - 1)
        End While

        BinaryToLong = value
    End Function 'BinaryToLong

#End Region

#Region " Generic Functions "

    'Helper function to dasify a key for printing
    Public Shared Function HyphenizeKey(ByVal InKey As String) As String
        Dim temp As String
        temp = InKey

        If Len(temp) > 4 Then
            temp = Left$(temp, 4) & "-" & Mid$(temp, 5)
        End If

        If Len(temp) > 9 Then
            temp = Left$(temp, 9) & "-" & Mid$(temp, 10)
        End If

        If Len(temp) > 14 Then
            temp = Left$(temp, 14) & "-" & Mid$(temp, 15)
        End If

        HyphenizeKey = temp
    End Function 'HyphenizeKey

    'Returns the expiry date of the license key in the
    'System.DateTime structure format.
    Public Function GetExpiryDate() As DateTime
        Dim TempDay As Byte

        If Me.ExpiryMonth <= 0 Then
            'Has pro forever (no expiry date)
            'return the largest date possible
            Return DateTime.MaxValue
        End If

        If Me.ExpiryDay >= 1 And Me.ExpiryDay <= 5 Then
            TempDay = CByte(Me.ExpiryDay * 5)
        Else
            TempDay = CByte(Date.DaysInMonth(Me.ExpiryYear, Me.ExpiryMonth))
        End If

        Return New DateTime(Me.ExpiryYear, Me.ExpiryMonth, TempDay)
    End Function 'GetExpiryDate

#End Region

#Region " Extended Security - (En)Obscured Key "
    'Local variables
    Private _keyString As String = ""
#Region " Ecryption Support Functions "

    ''' <summary>
    ''' Exchangeps each adjacent pair of bits and returns the result.
    ''' </summary>
    ''' <param name="bits">The array of the booleans to modify.</param>
    ''' <remarks></remarks>
    Private Shared Sub ExchanceNeighbors(ByRef bits() As Boolean)
        If bits Is Nothing Then
            Throw New ArgumentNullException("Invalid 'bits' parameter.")
        End If

        If bits.Length Mod 2 <> 0 Then
            Throw New ArgumentException("Invalid 'bits' parameter length.")
        End If

        For i As Short = 0 To CShort(bits.Length - 1) Step 2
            Dim temp As Boolean = bits(i + 1)

            bits(i + 1) = bits(i)
            bits(i) = temp
        Next
    End Sub

    ''' <summary>
    ''' Creates a copy of the input array which has its bits
    ''' shifted relative to the original one by the specified amount
    ''' of bits. The bit which is out of the array bounds is copied
    ''' at the beginning/end of the array (an audio analogy:
    ''' declick, decracle).
    ''' </summary>
    ''' <param name="offset">The offset of the first element to start the movement.</param>
    ''' <param name="inStep">The shift amount.</param>
    ''' <param name="bits">The reference to the original array.</param>
    ''' <returns>The reference to the modified array containing the input array shifted the specified amount of bits.</returns>
    ''' <remarks>bits.Count must be greater than 0 and less than (abs(step) - offset)*abs(step). step must be greater than abs(offset).</remarks>
    Private Shared Function GetShiftedBits(ByVal offset As Short, ByVal inStep As Short, ByVal bits() As Boolean) As Boolean()
        If offset < 0 Then Throw New ArgumentOutOfRangeException
        If inStep = 0 Then Throw New ArgumentOutOfRangeException
        If bits Is Nothing Then Throw New ArgumentNullException
        If offset >= bits.Length Then Throw New ArgumentOutOfRangeException
        If inStep >= bits.Length Then Throw New ArgumentOutOfRangeException

        Dim length As Short = CShort(bits.Length)
        Dim i As Short
        Dim newPosition As Short
        Dim shifted() As Boolean = DirectCast(bits.Clone, Boolean())

        If inStep > 0 Then
            For i = offset To CShort(length - 1) Step inStep
                newPosition = CShort(i + inStep)
                While newPosition >= length
                    newPosition = CShort(newPosition - length)
                End While

                shifted(newPosition) = bits(i)
            Next
        Else
            For i = offset To CShort(offset - length + 1) Step inStep
                newPosition = CShort(i + inStep)
                While newPosition < 0
                    newPosition = CShort(newPosition + length)
                End While

                shifted(newPosition) = bits(CInt(IIf(i >= 0, i, i + length)))
            Next
        End If


        Return shifted
    End Function

#End Region
    ''' <summary>
    ''' Gets the Obscured Key parameter using no functions enlarging the key length.
    ''' Uses the system date and time to obscure and is able to decode only at the
    ''' installation host using entering the first installation date and time for (k)
    ''' and the number of the expiration date for (j). User license features may be
    ''' used in the hash as a Key2 input paramenter to be added from the database.
    ''' </summary>
    ''' <param name="key">An input key to apply.</param>
    ''' <param name="seed1">The date and time to use as the first key obscuring parameter.</param>
    ''' <param name="seed2">The date and time to use as the second key obscuring parameter.</param>
    ''' <returns>The obscured key.</returns>
    ''' <remarks>IMPORTANT! The Shift methods (that are used in the hash) are self-invertable!
    ''' They change the shift direction to 'backwards' if the Step parameter is negative.</remarks>
    Public Shared Function ObscuredKey(ByVal key As String, ByVal seed1 As DateTime, ByVal seed2 As DateTime) As String

        'Shift the key at the most twisted times (51)
        Dim bits() As Boolean = KeyToBits(key)
        Dim i As Short

        For i = 0 To CShort(seed1.Minute / 2 + 7)
            bits = GetShiftedBits(0, -2, bits)
        Next
        For i = 0 To CShort(seed1.Second / 2 + 3)
            bits = GetShiftedBits(1, 2, bits)
        Next
        For i = 0 To CShort(seed1.Day / 2 + 4)
            bits = GetShiftedBits(0, 4, bits)
        Next
        For i = 0 To CShort(seed1.Month / 2 + 2)
            bits = GetShiftedBits(7, -10, bits)
        Next
        For i = 0 To CShort(seed2.Year - 2000)
            bits = GetShiftedBits(2, -4, bits)
        Next
        For i = 0 To CShort(seed2.Second / 2 + 5)
            bits = GetShiftedBits(0, -2, bits)
        Next
        For i = 0 To CShort(seed2.Day + 3)
            bits = GetShiftedBits(3, 5, bits)
        Next
        For i = 0 To CShort(seed2.Minute / 2 + 2)
            bits = GetShiftedBits(1, 2, bits)
        Next

        ExchangeBits(bits, 23, 47)
        ExchangeBits(bits, 11, 35)
        ExchangeBits(bits, 67, 77)
        ExchangeBits(bits, 1, 33)
        ExchangeBits(bits, 42, 57)

        ExchanceNeighbors(bits)

        Return BitsToKey(bits)
    End Function

    ''' <summary>
    ''' Gets a dcrypted key from a pssed obscured key.
    ''' </summary>
    ''' <param name="key">An obscured key.</param>
    ''' <param name="seed1">The same date and time as passed to "ObscuredKey" for obscure it.</param>
    ''' <param name="seed2">The same date and time as passed to "ObscuredKey" for obscure it.</param>
    ''' <returns>The dcrypted key.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDeobscuredKey(ByVal key As String, ByVal seed1 As DateTime, ByVal seed2 As DateTime) As String
        If key Is Nothing Then
            Throw New ArgumentNullException
        End If

        If key.Length < 16 Then
            Throw New FormatException
        End If

        'Shift the key at the most twisted times (51)
        Dim bits() As Boolean = KeyToBits(key)

        ExchanceNeighbors(bits)

        ExchangeBits(bits, 23, 47)
        ExchangeBits(bits, 11, 35)
        ExchangeBits(bits, 67, 77)
        ExchangeBits(bits, 1, 33)
        ExchangeBits(bits, 42, 57)

        Dim i As Short

        For i = 0 To CShort(seed2.Minute / 2 + 2)
            bits = GetShiftedBits(1, -2, bits)
        Next
        For i = 0 To CShort(seed2.Day + 3)
            bits = GetShiftedBits(3, -5, bits)
        Next
        For i = 0 To CShort(seed2.Second / 2 + 5)
            bits = GetShiftedBits(0, 2, bits)
        Next
        For i = 0 To CShort(seed2.Year - 2000)
            bits = GetShiftedBits(2, 4, bits)
        Next
        For i = 0 To CShort(seed1.Month / 2 + 2)
            bits = GetShiftedBits(7, 10, bits)
        Next
        For i = 0 To CShort(seed1.Day / 2 + 4)
            bits = GetShiftedBits(0, -4, bits)
        Next
        For i = 0 To CShort(seed1.Second / 2 + 3)
            bits = GetShiftedBits(1, -2, bits)
        Next
        For i = 0 To CShort(seed1.Minute / 2 + 7)
            bits = GetShiftedBits(0, 2, bits)
        Next

        Return BitsToKey(bits)
    End Function

    ''' <summary>
    ''' Exchanges the bit in the shorts array with the given indices.
    ''' </summary>
    ''' <param name="bits">The short array to modify.</param>
    ''' <param name="a">The first index value.</param>
    ''' <param name="b">The second index value.</param>
    ''' <remarks></remarks>
    Private Shared Sub ExchangeBits(ByRef bits() As Boolean, ByVal a As Short, ByVal b As Short)
        Dim tmp As Boolean = bits(a)

        bits(a) = bits(b)
        bits(b) = tmp
    End Sub

#End Region
#Region " License Checking Support "
    ''' <summary>
    ''' Checks the license key to be expired.
    ''' </summary>
    ''' <param name="installationDateTime">The date and time of the first program run.</param>
    ''' <returns>True if the key has expired.</returns>
    Public Function IsExpired(ByVal installationDateTime As DateTime) As Boolean
        If Me.ExpiryMonth > 0 AndAlso GetExpiryDate() < Date.Now Then
            'The date of expiry has expired
            Return True
        End If

        If Me.Days > 0 Then
            Dim tempSpan As TimeSpan = Now.Subtract(installationDateTime)

            If tempSpan.Days > Me.Days Then
                Return True
            End If
        End If

        Return False
    End Function


#End Region

#End Region

End Class
