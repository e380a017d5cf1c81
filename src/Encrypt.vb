Option Compare Text
Imports System.Security.Cryptography

''' <summary>
''' A reversible character shift keyed by sKey. Input must use characters 32 to 126 to decode back
''' unchanged.
''' </summary>
Module Encrypt


    'encrypt/decrypt using a dual key
    Public Const sKey As String = "12345678901234567890123456789012345678901234567890123456789012"
    ''' <summary>
    ''' Decoding must use the same number of passes that encoding did.
    ''' </summary>
    Public Const lIterations As Integer = 10
    Public Const debug As Boolean = False

    Public Sub testEncode()
        Dim u As String = "sampleuser"
        Dim p As String = "mypass"

        Dim uk As String = EncodeUserInfo(u)
        Dim pk As String = EncodeUserInfo(p)

        Console.WriteLine("Key User: " & uk & " ::: Key Pwd: " & pk)
        Console.WriteLine("User: " & DecodeUserInfo(uk))
        Console.WriteLine("Pwd: " & DecodeUserInfo(pk))
    End Sub


    ''' <summary>
    ''' Each character is shifted by the numeric value of a key character. The output ends with the
    ''' final key position as two digits, for example 7 becomes "07". Empty input gives "00".
    ''' </summary>
    Friend Function EncodeUserInfo(ByVal sInfo As String) As String
        Dim lCharPos As Long
        Dim lKeyPos As Long
        Dim sEncoded As String
        Dim lCount As Integer
        Dim lLoop As Integer

        'v.1.9.1
        lKeyPos = 0

        '==== Encode the Text by looping around Iterations times
        sEncoded = ""
        For lCount = 1 To lIterations
            sEncoded = ""
            '== Encode each Character of sInfo
            For lLoop = 1 To Len(sInfo)
                lKeyPos = lKeyPos + 1
                ' The key position keeps running across passes and is not reset for each one.
                If lKeyPos > Len(sKey) Then lKeyPos = 1
                '== Get the Key Character to work with
                lCharPos = Asc(Mid$(sInfo, lLoop, 1)) + Mid$(sKey, lKeyPos, 1)
                ' Values above 126 wrap to 32 onward. For example, 130 becomes 35.
                If lCharPos > 126 Then
                    '== Replace lCharPos if its too big
                    lCharPos = 31 + (lCharPos - 126)
                End If
                sEncoded = sEncoded & Chr(lCharPos)
            Next lLoop
            sInfo = sEncoded
        Next lCount
        'v.1.9.1
        EncodeUserInfo = sEncoded & Right$("0" & lKeyPos, 2)
    End Function

    ''' <summary>
    ''' Shifts are undone from the last character backward, starting at the key position stored in
    ''' the last two characters.
    ''' </summary>
    Friend Function DecodeUserInfo(ByVal sInput As String) As String
        '==== Decrypt the Text by looping around Iterations times
        Dim lCharPos As Long
        Dim lCount As Integer
        Dim lLoop As Integer
        Dim sDecoded As String = ""
        Dim sChar As String
        Dim lKeyPos As Long
        Dim lTempKey As Long

        ' v.1.9.1
        '==== Reverse out unneeded characters
        Dim r As String
        r = sInput
        ' Any error, such as a non-numeric suffix, returns the input unchanged.
        On Error GoTo trouble
        If r <> "" Then

            lTempKey = Right$(r, 2)
            r = Left$(r, Len(r) - 2)

            '== Loop to Decode 'r'
            For lCount = 1 To lIterations
                sDecoded = ""
                For lLoop = Len(r) To 1 Step -1
                    'Decrypt the Next Char
                    sChar = Asc(Mid$(r, lLoop, 1)) - Mid$(sKey, CInt(lTempKey), 1)
                    'Make sure its within the correct range (Between 32-126)
                    If sChar < 32 Then
                        ' This reverses the wrap. For example, 35 with a key digit of 4 gives 31,
                        ' which is restored to 126.
                        sChar = 127 - (32 - sChar)
                    End If
                    ' Decrypt Each Character of this Text
                    sDecoded = Chr(sChar) & sDecoded
                    lTempKey = lTempKey - 1
                    If lTempKey < 1 Then
                        lTempKey = Len(sKey)
                    End If
                Next lLoop
                r = sDecoded
            Next lCount
            '== Return the Decrypted string
            DecodeUserInfo = sDecoded
            Exit Function
        End If
trouble:
        DecodeUserInfo = sInput
    End Function

End Module
