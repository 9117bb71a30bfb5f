Option Strict On
Option Explicit On 

Imports System.Security.Cryptography

Public Class clsEncDecString

    ''' <summary>
    ''' The function will take in the text to be processed along with an provided encryption key
    ''' and return the encrypted value as a string. It will pass the heavy lifting to an function
    ''' that processes the data with a 256-bit encryption key.
    ''' </summary>
    ''' <param name="vstrTextToBeEncrypted">Input string to be processed.</param>
    ''' <param name="vstrEncryptionKey">Encryption key to pass to the processing function.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String, ByVal _
                                        vstrEncryptionKey As String) As String

        ' Define necessary variables
        Dim bytEncoded() As Byte
        Dim bytValue() As Byte
        Dim bytKey() As Byte
        Dim bytIV() As Byte = { _
            &H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, _
            &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim objMemoryStream As New System.IO.MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim objRijndaelManaged As RijndaelManaged

        ' Trim the string to remove null characters
        vstrTextToBeEncrypted = StripNullCharacters(vstrTextToBeEncrypted)

        ' Convert the encryption text to byte array
        bytValue = System.Text.Encoding.UTF8.GetBytes(vstrTextToBeEncrypted.ToCharArray)

        ' Make sure the key is 256 bit, padded with the character "X", if it is less than
        ' 32 characters
        intLength = Len(vstrEncryptionKey)
        If intLength >= 32 Then
            vstrEncryptionKey = Left(vstrEncryptionKey, 32)
        Else
            intLength = Len(vstrEncryptionKey)
            intRemaining = 32 - intLength
            vstrEncryptionKey = vstrEncryptionKey & StrDup(intRemaining, "X")
        End If

        ' Convert the secret key to byte array
        bytKey = System.Text.Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray)

        ' Create the Rijndael encryption object
        objRijndaelManaged = New RijndaelManaged

        Try

            ' Create the crypto stream
            objCryptoStream = New CryptoStream(objMemoryStream, _
                            objRijndaelManaged.CreateEncryptor(bytKey, bytIV), _
                            CryptoStreamMode.Write)

            ' Write the encrpyted information to the crypto stream
            objCryptoStream.Write(bytValue, 0, bytValue.Length)
            objCryptoStream.FlushFinalBlock()

            ' Keep the encrypted value
            bytEncoded = objMemoryStream.ToArray

            ' Close the crypto stream and memory stream
            objMemoryStream.Close()
            objCryptoStream.Close()
        Catch
        End Try

        ' Convert the encrypted stream to the function value
        For intRemaining = 0 To UBound(bytEncoded)
            EncryptString128Bit += Right$("00" & Hex(bytEncoded(intRemaining)), 2)
        Next

    End Function


    ''' <summary>
    ''' The purpose of this function is to take an input string encrypted with the 128-bit 
    ''' encryption function and an encryption key and then return it to the original value.
    ''' </summary>
    ''' <param name="vstrStringToBeDecrypted">String to be decrypted.</param>
    ''' <param name="vstrDecryptionKey">Decryption key.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function DecryptString128Bit(ByVal vstrStringToBeDecrypted As String, ByVal _
                                        vstrDecryptionKey As String) As String

        ' Define the necessary variables
        Dim bytDVal() As Byte
        Dim bytIV() As Byte = { _
            &H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, _
            &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        Dim objRijndaelManaged As RijndaelManaged
        Dim objMemoryStream As System.IO.MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim bytTemp() As Byte
        Dim bytDKey() As Byte
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim intCtr As Integer
        Dim strValue As String

        ' Set the Rijndael object to our object
        objRijndaelManaged = New RijndaelManaged

        ' Initialize the string variable
        strValue = String.Empty

        ' Size the encrypted byte array
        intLength = CInt(Len(vstrStringToBeDecrypted) / 2)

        ' Resize the array appropriately and set the values in the array
        ReDim bytDVal(intLength - 1)
        For intRemaining = 0 To intLength - 1
            bytDVal(intRemaining) = CType(Val("&H" & _
                Mid$(vstrStringToBeDecrypted, (intRemaining * 2) + 1, 2)), Byte)
        Next

        ' Build the key
        intLength = Len(vstrDecryptionKey)
        If intLength >= 32 Then
            vstrDecryptionKey = Left$(vstrDecryptionKey, 32)
        Else
            intLength = Len(vstrDecryptionKey)
            intRemaining = 32 - intLength
            vstrDecryptionKey = vstrDecryptionKey & StrDup(intRemaining, "X")
        End If

        ' Convert the secret key to byte array
        bytDKey = System.Text.Encoding.ASCII.GetBytes(vstrDecryptionKey.ToCharArray)

        ' Initialize temporary value
        ReDim bytTemp(bytDVal.Length)

        ' Set the memory stream object
        objMemoryStream = New System.IO.MemoryStream(bytDVal)

        ' Create the crypto string
        Try
            objCryptoStream = New CryptoStream(objMemoryStream, _
                              objRijndaelManaged.CreateDecryptor(bytDKey, bytIV), _
                              CryptoStreamMode.Read)

            ' Read from the decrpytion stream
            objCryptoStream.Read(bytTemp, 0, bytTemp.Length)
            If Not objCryptoStream.HasFlushedFinalBlock Then
                objCryptoStream.FlushFinalBlock()
            End If

            ' Close the streams
            objMemoryStream.Close()
            objCryptoStream.Close()
        Catch
            Return String.Empty
        End Try

        ' Return the value from the function
        Return StripNullCharacters(System.Text.Encoding.UTF8.GetString(bytTemp))

    End Function

    ''' <summary>
    ''' Encrypts the file vstrInFile into vstrOutFile with the same key and IV as EncryptString128Bit.
    ''' A file that cannot be read or written leaves no output.
    ''' </summary>
    Public Sub EncryptFile128Bit(ByVal vstrInFile As String, ByVal vstrOutFile As String, ByVal vstrEncryptionKey As String)
        CryptFile(vstrInFile, vstrOutFile, vstrEncryptionKey, True)
    End Sub

    ''' <summary>
    ''' Decrypts a file written by EncryptFile128Bit. A wrong key leaves no output file.
    ''' </summary>
    Public Sub DecryptFile128Bit(ByVal vstrInFile As String, ByVal vstrOutFile As String, ByVal vstrDecryptionKey As String)
        CryptFile(vstrInFile, vstrOutFile, vstrDecryptionKey, False)
    End Sub

    Private Sub CryptFile(ByVal vstrInFile As String, ByVal vstrOutFile As String, ByVal vstrKey As String, ByVal blnEncrypt As Boolean)
        Dim bytIV() As Byte = { _
            &H79, &HF1, &HA, &H1, &H84, &H4A, &HB, &H27, _
            &HFF, &H5B, &H2D, &H4E, &HE, &HD3, &H16, &H3E}
        ' Same 32-character key as the string functions: cut to 32 or padded with "X"
        If Len(vstrKey) >= 32 Then
            vstrKey = Left$(vstrKey, 32)
        Else
            vstrKey = vstrKey & StrDup(32 - Len(vstrKey), "X")
        End If
        Dim bytKey() As Byte = System.Text.Encoding.ASCII.GetBytes(vstrKey.ToCharArray)
        Try
            Dim bytIn() As Byte = System.IO.File.ReadAllBytes(vstrInFile)
            Using objRijndaelManaged As New RijndaelManaged
                Dim objTransform As ICryptoTransform
                If blnEncrypt Then
                    objTransform = objRijndaelManaged.CreateEncryptor(bytKey, bytIV)
                Else
                    objTransform = objRijndaelManaged.CreateDecryptor(bytKey, bytIV)
                End If
                System.IO.File.WriteAllBytes(vstrOutFile, objTransform.TransformFinalBlock(bytIn, 0, bytIn.Length))
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This function will take in a string presumably containing a null pointer and remove
    ''' all occurences and trailing characters from the first occurence of the null pointer and return
    ''' the string.
    ''' </summary>
    ''' <param name="vstrStringWithNulls"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function StripNullCharacters(ByVal vstrStringWithNulls As String) As String

        ' Define the necessary variables
        Dim intPosition As Integer
        Dim strWorking As String


        ' Initailize the variable
        intPosition = 1

        strWorking = vstrStringWithNulls

        Do While intPosition > 0

            ' Search the string for null terminators
            intPosition = InStr(intPosition, vstrStringWithNulls, vbNullChar)

            ' If the position is greater than zero
            If intPosition > 0 Then
                ' Reset the working variable
                strWorking = Left$(strWorking, intPosition - 1) & _
                    Right$(strWorking, Len(strWorking) - intPosition)
            End If

            ' Check for terminating condition
            If intPosition > strWorking.Length Then
                Exit Do
            End If

        Loop

        ' Return the value of the function
        Return strWorking

    End Function

End Class
