' Stand-in for the Encryption.Symmetric class of the outside encryption library that
' SQLManageModule.SqlManageEncrypt/SqlManageDecrypt call (no registry serves it): real symmetric
' encryption with System.Security.Cryptography. The key is the SHA-256 hash of the key data, so a
' key of any length gives a 256-bit key; with the default initialisation vector the same data and
' key always give the same result, so values written by one run are read by the next.
Imports System.Security.Cryptography

Namespace Encryption

    Public Class Symmetric

        Public Enum Provider
            Rijndael
        End Enum

        Private Shared ReadOnly s_bytDefaultIV As Byte() = {&H42, &H65, &H6C, &H76, &H6F, &H4E, &H6F, &H72, &H2D, &H49, &H56, &H2D, &H30, &H30, &H30, &H31}

        Private m_enuProvider As Provider
        Private m_bytIV As Byte()

        ''' <summary>
        ''' Without the default initialisation vector a random one is made, and only this instance
        ''' can decrypt what it encrypted.
        ''' </summary>
        Public Sub New(ByVal enuProvider As Provider, Optional ByVal bolUseDefaultInitializationVector As Boolean = True)
            m_enuProvider = enuProvider
            If bolUseDefaultInitializationVector Then
                m_bytIV = s_bytDefaultIV
            Else
                m_bytIV = New Byte(15) {}
                Using objRandom As New RNGCryptoServiceProvider()
                    objRandom.GetBytes(m_bytIV)
                End Using
            End If
        End Sub

        Public Function Encrypt(ByVal objData As Data, ByVal objKey As Data) As Data
            Using objAlgorithm As SymmetricAlgorithm = CreateAlgorithm(objKey)
                Using objTransform As ICryptoTransform = objAlgorithm.CreateEncryptor()
                    Return New Data(objTransform.TransformFinalBlock(objData.Bytes, 0, objData.Bytes.Length))
                End Using
            End Using
        End Function

        ''' <summary>
        ''' A wrong key or damaged data throws a CryptographicException.
        ''' </summary>
        Public Function Decrypt(ByVal objEncryptedData As Data, ByVal objKey As Data) As Data
            Using objAlgorithm As SymmetricAlgorithm = CreateAlgorithm(objKey)
                Using objTransform As ICryptoTransform = objAlgorithm.CreateDecryptor()
                    Return New Data(objTransform.TransformFinalBlock(objEncryptedData.Bytes, 0, objEncryptedData.Bytes.Length))
                End Using
            End Using
        End Function

        Private Function CreateAlgorithm(ByVal objKey As Data) As SymmetricAlgorithm
            Dim objAlgorithm As New RijndaelManaged()
            objAlgorithm.Mode = CipherMode.CBC
            objAlgorithm.Padding = PaddingMode.PKCS7
            objAlgorithm.BlockSize = 128
            Using objHash As New SHA256Managed()
                objAlgorithm.Key = objHash.ComputeHash(objKey.Bytes)
            End Using
            objAlgorithm.IV = m_bytIV
            Return objAlgorithm
        End Function

    End Class

End Namespace
