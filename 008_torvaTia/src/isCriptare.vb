#Region "Imports"

Imports System.io
Imports System.text
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Math
#End Region

#Region "Criptare Triple Des"
Public NotInheritable Class isCriptare
    'Variabila folosita pentru criptare
    Private TripleDes As New TripleDESCryptoServiceProvider
    'Constructorul clasei
    Sub New(ByVal key As String)
        ' Seteaza cheia pentru criptare
        SetTripleDes(key)
    End Sub

    Private Sub SetTripleDes(ByVal key As String)
        ' Genereaza un hash
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        ' Genereaza Initialization Vector
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        'Genereaza un hash SHA1 bazat pe cheia pasata ca string
        Dim hash() As Byte
        Using sha1 As New SHA1CryptoServiceProvider

            'Cheia e convertita in octeti
            Dim bytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)

            ' Hash
            hash = sha1.ComputeHash(bytes)
        End Using

        ' Truncate hasul la lungimea dorita
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    ' Returneaza string-ul criptat
    Public Function SetData(ByVal plaintext As String) As String
        Try
            ' Convertim string-ul in array de octeti
            Dim PlainByte() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)
            ' Initializam streamuL
            Dim ms As New System.IO.MemoryStream
            'Apeleaaz& functia CreateEncryptor() mostenita de la  CryptoProvider
            Dim encStream As New CryptoStream(ms, TripleDes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
            'Folosind functia Write() scriem array-ul in streamul de criptare
            encStream.Write(PlainByte, 0, PlainByte.Length)
            ' Finalizam
            encStream.FlushFinalBlock()
            'returnam string-ul criptat
            Return Convert.ToBase64String(ms.ToArray)

        Catch ex As Exception
            Dim message As String = ex.Message
            MsgBox(message)
            Return ""
        End Try
    End Function
    Public Function SetData(ByVal plaintext As String, ByVal key As String) As String
        ' Seteaza cheia de criptare
        SetTripleDes(key)
        Return SetData(plaintext)
    End Function

    'Functia care returneaza string-ul in care s-a convertit textul criptat
    ' Parametrul ecryptedtext reprezinta un object

    Public Function GetData(ByVal encryptedtext As Object, ByVal key As String)
        ' Seteaza cheia de criptare
        SetTripleDes(key)
        Return GetData(encryptedtext)
    End Function

    Public Function GetData(ByVal encryptedtext)
        ' Avem nevoie de un bloc try-catch din cauza ca metoda Decrypt() poate
        'provoca un exceptie
        ' Cea mai comuna exceptie este ca stringul sa fie vid
        'sau textul folosit pentru decriptare e asociat unei alte chei
        Try
            ' Verificam daca variabila e null
            If IsDBNull(encryptedtext) Then
                Return "" ' Daca Da, returnam un sting gol
                'Returnarea din cele doua reprezinta o decriptare incorecta
            ElseIf encryptedtext = "" Then
                Return "" ' Daca Da, returnam un sting gol
                'Returnarea din cele doua reprezinta o decriptare incorecta
            End If
            ' Convertim textul criptat in Binar
            Dim EncryptedBinary() As Byte = Convert.FromBase64String(encryptedtext)
            ' Initializam obiectul MemoryStream
            Dim ms As New System.IO.MemoryStream
            ' Apeleam functia CreateDecryptor() mostenita
            ' din  CryptoProvider
            Dim encStream As New CryptoStream(ms, TripleDes.CreateDecryptor, System.Security.Cryptography.CryptoStreamMode.Write)
            'Write the byte array into the crypto stream
            'It will end up in the memory stream
            encStream.Write(EncryptedBinary, 0, EncryptedBinary.Length)

            encStream.FlushFinalBlock()
            'Folosim memory stream cu string-ul Unicode
            Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
        Catch ex As Exception
            Dim message As String = ex.Message
            MsgBox("Parola incorectă" & vbCrLf & message, MsgBoxStyle.Critical)
            Exit Function
        End Try
    End Function

    ' Functie pentru decriptare
    Public Function CkData(ByVal encryptedtext As String, ByVal key As String)

        'Seteaza cheia de criptare
        SetTripleDes(key)
        ' Avem nevoie de un bloc try-catch din cauza ca metoda Decrypt() poate
        'provoca un exceptie
        ' Cea mai comuna exceptie este ca stringul sa fie vid
        'sau textul folosit pentru decriptare e asociat unei alte chei
        Return CkData(encryptedtext)
    End Function

    Public Function CkData(ByVal encryptedtext As String)

        Try
            ' Convertim textul criptat in Binar
            Dim EncryptedBinary() As Byte = Convert.FromBase64String(encryptedtext)
            ' Initializam obiectul MemoryStream
            Dim ms As New System.IO.MemoryStream
            ' Apeleam functia CreateDecryptor() mostenita
            ' din  CryptoProvider

            Dim encStream As New CryptoStream(ms, TripleDes.CreateDecryptor, System.Security.Cryptography.CryptoStreamMode.Write)
            'Write the byte array into the crypto stream
            'It will end up in the memory stream
            encStream.Write(EncryptedBinary, 0, EncryptedBinary.Length)

            encStream.FlushFinalBlock()
            'Folosim memory stream cu string-ul Unicode
            Return System.Text.Encoding.Unicode.GetString(ms.ToArray)


        Catch ex As Exception
            'Returnam null ca o decriptare incorecta

            Return Nothing
        End Try
    End Function
End Class
#End Region
