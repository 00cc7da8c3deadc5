Namespace Main
''' <summary>
''' Builds passwords from lowercase, uppercase, digit and symbol sets. Each block of four characters
''' holds one from every set in random order, so any password of four or more characters contains
''' all four kinds.
''' </summary>
Public Class RandomPasswordGenerator
    Implements IRandomPasswordGenerator


    ''' <summary>
    ''' Default passwords are 8 to 10 characters long, both ends included.
    ''' </summary>
    Private Shared DEFAULT_MIN_PASSWORD_LENGTH As Integer = 8
    Private Shared DEFAULT_MAX_PASSWORD_LENGTH As Integer = 10
    ''' <summary>
    ''' Each character appears once per set. The sets leave out 0, 1 and some letters.
    ''' </summary>
    Private Shared PASSWORD_CHARS_LCASE As String = "abcdefgijkmnopqrstwxyz"
    Private Shared PASSWORD_CHARS_UCASE As String = "ABCDEFGHJKLMNPQRSTWXYZ"
    Private Shared PASSWORD_CHARS_NUMERIC As String = "23456789"
    Private Shared PASSWORD_CHARS_SPECIAL As String = "*$-+?_&=!%{}/"

    Public Shadows Function Generate() As String Implements IRandomPasswordGenerator.Generate

        Dim GenerateReturnValue As String = Generate(DEFAULT_MIN_PASSWORD_LENGTH, DEFAULT_MAX_PASSWORD_LENGTH)
        Return GenerateReturnValue

    End Function

    Public Shadows Function Generate(ByVal length As Integer) As String Implements IRandomPasswordGenerator.Generate
        ' A new cryptographic source is made on each call, so no generator state is shared between
        ' calls or instances.
        Dim rnd As Random = New CryptoRandom()

        Dim GenerateReturnValue As String = Generate(length, length, rnd)

        Return GenerateReturnValue

    End Function

    Public Shadows Function Generate(ByVal minLength As Integer, ByVal maxLength As Integer) As String Implements IRandomPasswordGenerator.Generate
        Dim rnd As Random = New CryptoRandom()

        Dim GenerateReturnValue As String = Generate(minLength, maxLength, rnd)

        Return GenerateReturnValue
    End Function

    Private Shadows Function Generate(ByVal minLength As Integer, ByVal maxLength As Integer, ByVal random As Random) As String

        ' Rejects zero or negative lengths, and a minimum above the maximum.
        If minLength <= 0 OrElse maxLength <= 0 OrElse minLength > maxLength Then
            Throw New Exception("Invalid parameters")
        End If

        Dim arrChars()() As Char = {PASSWORD_CHARS_LCASE.ToCharArray(), PASSWORD_CHARS_UCASE.ToCharArray(), PASSWORD_CHARS_NUMERIC.ToCharArray(), PASSWORD_CHARS_SPECIAL.ToCharArray()}

        ' IIf evaluates both branches, so a draw is always taken. It sets the length only when the
        ' bounds differ; for example, 8 and 10 give 8, 9 or 10.
        Dim maxPasswordLength As Integer = CInt(IIf(minLength = maxLength, minLength, random.[Next](minLength, maxLength + 1)))
        Dim ArrLength As Integer() = New Integer(arrChars.Length - 1) {}

        For arrIndex As Integer = 0 To ArrLength.Length - 1 Step 1
            ArrLength(arrIndex) = arrChars(arrIndex).Length
        Next

        Dim arr As Integer() = New Integer(arrChars.Length - 1) {}

        For arrIndex As Integer = 0 To arr.Length - 1 Step 1
            arr(arrIndex) = arrIndex
        Next

        Dim [password] As Char() = New Char(maxPasswordLength - 1) {}


        Dim top As Integer = arr.Length - 1

        For passwordIndex As Integer = 0 To [password].Length - 1 Step 1

            Dim index2 = 0

            If top = 0 Then
                index2 = 0
            Else
                ' The bound top + 1 lets any set still open in this round be picked, including the
                ' one at top.
                index2 = random.[Next](0, top + 1)
            End If

            Dim index1 = arr(index2)

            Dim lastIndex As Integer = ArrLength(index1) - 1
            Dim index As Integer

            If lastIndex = 0 Then
                index = 0
            Else
                index = random.[Next](0, lastIndex + 1)
            End If

            password(passwordIndex) = arrChars(index1)(index)

            ' The digit set has 8 characters and is drawn without repeats, so a digit can first
            ' repeat only in passwords longer than 32 characters.
            If lastIndex = 0 Then
                ArrLength(index1) = arrChars(index1).Length
            Else
                If (lastIndex <> index) Then
                    Dim aux As Char = arrChars(index1)(lastIndex)
                    arrChars(index1)(lastIndex) = arrChars(index1)(index)
                    arrChars(index1)(index) = aux
                End If

                ArrLength(index1) -= 1
            End If

            ' After four picks every set has been used once, so the round restarts with all four
            ' open.
            If (top = 0) Then
                top = arr.Length - 1
            Else
                If (top <> index2) Then
                    Dim aux As Integer = arr(top)
                    arr(top) = arr(index2)
                    arr(index2) = aux
                End If

                top -= 1
            End If
        Next

        Dim generateReturnValue As String = New [String](password)
        Return generateReturnValue
    End Function

    ''' <summary>
    ''' Random whose samples come from the cryptographic generator, so that no password can be foretold from the time.
    ''' </summary>
    Private Class CryptoRandom
        Inherits Random
        Private ReadOnly _Generator As New System.Security.Cryptography.RNGCryptoServiceProvider()

        ''' <summary>
        ''' Shifting eight random bytes right by 11 keeps 53 bits, the precision of a Double.
        ''' Dividing by 2^53 gives a value in [0, 1), which Random.Next(min, max) scales into its
        ''' range.
        ''' </summary>
        Protected Overrides Function Sample() As Double
            Dim bytes(7) As Byte
            _Generator.GetBytes(bytes)
            Return (BitConverter.ToUInt64(bytes, 0) >> 11) / 9007199254740992.0
        End Function
    End Class

End Class
End Namespace
