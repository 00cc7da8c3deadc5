Imports System.Threading
Namespace Main
''' <summary>
''' Builds random keys by drawing characters in turn from a digit set and one or two letter sets.
''' The group arguments only fix the total length, since no separator is put between groups.
''' </summary>
Public Class RandomKeysGenerator
    Implements IRandomKeysGenerator
    Private _AllowLowerCase As Boolean
    ''' <summary>
    ''' Si es True, se devuelve la clave generada con caracteres aleatorios en minúsculas; si es False, en mayúsculas
    ''' </summary>
    Public Property AllowLowerCase As Boolean
        Get
            Return _AllowLowerCase
        End Get
        Set(value As Boolean)
            _AllowLowerCase = value
        End Set
    End Property
    Public Sub New()
        AllowLowerCase = False
    End Sub

    ''' <summary>
    ''' These are shared by all instances: the seed last used and the one Random built from it,
    ''' which getRandom creates on first use.
    ''' </summary>
    Private Shared _lastseed As Integer = 0
    Private Shared _random As Random = Nothing

    Private Shared DEFAULT_GROUP_LENGHT As Integer = 5
    Private Shared DEFAULT_GROUP_NUMBER As Integer = 5
    ''' <summary>
    ''' Each set is its sequence written three times, so one pass over a set can yield a character
    ''' up to three times. The digit set holds no 0.
    ''' </summary>
    Private Shared KEY_CHARS_LCASE As String = "abcdefgijkmnopqrstwxyzabcdefgijkmnopqrstwxyzabcdefgijkmnopqrstwxyz"
    Private Shared KEY_CHARS_UCASE As String = "ABCDEFGHJKLMNPQRSTWXYZABCDEFGHJKLMNPQRSTWXYZABCDEFGHJKLMNPQRSTWXYZ"
    Private Shared KEY_CHARS_NUMERIC As String = "123456789123456789123456789"

    Public Shadows Function Generate() As String Implements IRandomKeysGenerator.Generate
        Dim rnd As Random = getRandom()
        ' The defaults give 5 groups of 5, a 25-character key. The Object result becomes a String
        ' on assignment.
        Dim GenerateReturnValue As String = Generate(DEFAULT_GROUP_LENGHT, DEFAULT_GROUP_NUMBER, rnd)
        Return GenerateReturnValue
    End Function

    Public Shadows Function Generate(ByVal groupLength As Integer, ByVal numberOfGroups As Integer) As String Implements IRandomKeysGenerator.Generate
        Dim rnd As Random = getRandom()
        Dim GenerateReturnValue As String = Generate(groupLength, numberOfGroups, rnd)
        Return GenerateReturnValue
    End Function

    Public Shadows Function Generate(ByVal groupLength As Integer, ByVal numberOfGroups As Integer, ByVal random As Random) As Object Implements IRandomKeysGenerator.Generate

        ' Zero or negative sizes are refused before anything is allocated.
        If groupLength <= 0 Or numberOfGroups <= 0 Then
            Throw New Exception("Invalid parameters")
        End If

        ' ToCharArray gives fresh arrays on each call, so the swaps below only reorder this call's
        ' pools.
        Dim arrChars As Char()()
        If (AllowLowerCase) Then
            arrChars = {KEY_CHARS_LCASE.ToCharArray(), KEY_CHARS_UCASE.ToCharArray(), KEY_CHARS_NUMERIC.ToCharArray()}
        Else
            arrChars = {KEY_CHARS_UCASE.ToCharArray(), KEY_CHARS_NUMERIC.ToCharArray()}
        End If

        Dim maxKeyLength As Integer = numberOfGroups * groupLength
        Dim maxKeyLength2 As Integer = numberOfGroups * groupLength
        ' ArrLength(i) counts the still-unused front part of set i. Each chosen character is
        ' swapped out past that count.
        Dim ArrLength As Integer() = New Integer(arrChars.Length - 1) {}
        For arrIndex As Integer = 0 To ArrLength.Length - 1 Step 1
            ArrLength(arrIndex) = arrChars(arrIndex).Length
        Next

        ' arr holds set numbers. The entries at or below top are the sets not yet used in the
        ' current round.
        Dim arr As Integer() = New Integer(arrChars.Length - 1) {}
        For arrIndex As Integer = 0 To arr.Length - 1 Step 1
            arr(arrIndex) = arrIndex
        Next

        Dim key As Char() = Nothing

        If maxKeyLength < maxKeyLength2 Then
            key = New Char(random.[Next](maxKeyLength - 1, maxKeyLength2)) {}
        Else
            ' Both lengths are the same product, so the key has groupLength × numberOfGroups
            ' characters; for example, 4 × 3 gives 12.
            key = New Char(maxKeyLength - 1) {}
        End If

        Dim top As Integer = arr.Length - 1
        For keyIndex As Integer = 0 To key.Length - 1 Step 1
            Dim index2 = 0

            If top = 0 Then
                index2 = 0
            Else
                ' Next excludes its upper bound, so the slot is drawn from 0 to top - 1. With the
                ' two default sets, arr starts as {0, 1}, and the picks run uppercase, digit,
                ' digit, uppercase, uppercase, and so on.
                index2 = random.[Next](0, top)
            End If

            Dim index1 = arr(index2)

            Dim lastIndex As Integer = ArrLength(index1) - 1
            Dim index As Integer

            If lastIndex = 0 Then
                index = 0
            Else
                ' Picks any still-unused character of the chosen set.
                index = random.[Next](0, lastIndex + 1)
            End If

            key(keyIndex) = arrChars(index1)(index)

            ' When only one character was left, it has just been taken, so the set's full length
            ' is restored and a new pass begins.
            If lastIndex = 0 Then
                ArrLength(index1) = arrChars(index1).Length
            Else
                ' Swapping the pick to the end of the unused part and then shrinking the count
                ' draws without replacement, as a Fisher–Yates shuffle does.
                If lastIndex <> index Then
                    Dim aux As Char = arrChars(index1)(lastIndex)
                    arrChars(index1)(lastIndex) = arrChars(index1)(index)
                    arrChars(index1)(index) = aux
                End If

                ArrLength(index1) -= 1
            End If

            ' When top is 0, the round is over and every slot is open again for the next
            ' character.
            If top = 0 Then
                top = arr.Length - 1
            Else
                ' The used set number moves above top, so it is skipped until the round ends.
                If top <> index2 Then
                    Dim aux As Integer = arr(top)
                    arr(top) = arr(index2)
                    arr(index2) = aux
                End If

                top -= 1
            End If
        Next

        Dim GenerateReturnValue As Object = New [String](key)


        Return GenerateReturnValue
    End Function

    Private Function generateSeed() As Int32
        ' Millisecond lies in 0–999. A reading equal to the last seed, including 0 on the very
        ' first call, waits 20 ms and tries again.
        Dim seed As Integer = DateTime.Now.Millisecond

        If seed <> _lastseed Then
            _lastseed = seed
            Return seed
        End If

        Thread.Sleep(20)
        Return generateSeed()
    End Function

    Private Function getRandom() As Random
        ' Only the first call seeds. Every later call, on any instance, reuses the same shared
        ' generator.
        If Not IsNothing(_random) Then
            Return _random
        End If

        Dim seed As Integer = generateSeed()
        _random = New Random(seed)
        Return _random
    End Function
End Class
End Namespace
