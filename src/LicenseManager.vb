Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

Public Class LicenseManager
    Private LicenseFileName As String = Path.Combine(Utils.GetPath(Utils.PathType.License), "promptfusion.pfl0")
    Private LicenseTrialInfo As String = Path.Combine(Utils.GetPath(Utils.PathType.License), "promptfusion.pfl1")
    Private ReadOnly EncryptionKey As String = "promptpfusion-pf"
    Public Enum LICENSE_STATE
        LICENSE_VALID
        LICENSE_INVALID
        TRIAL
    End Enum

    Public Sub New()
        If File.Exists(LicenseFileName) Then
        End If
    End Sub

    Public Sub CreateTrialLicense()
        ' Default days added, you can modify or provide it as a parameter
        Dim endDate As Date = Date.Now.AddDays(GetTotalTrialDays())

        ' Convert the date to string with specified format "yyyy-MM-dd"
        Dim dateAsString As String = endDate.ToString("yyyy-MM-dd")

        SaveTrialData(dateAsString)
    End Sub

    Private Sub SaveTrialData(data As String)
        Dim encryptedDate As String = EncryptData(data)
        File.WriteAllText(LicenseTrialInfo, encryptedDate)
    End Sub

    Private Function ReadTrialData() As String
        If File.Exists(LicenseTrialInfo) Then
            Dim encryptedDate As String = File.ReadAllText(LicenseTrialInfo)
            Dim decryptedData As String = DecryptData(encryptedDate)
            Return decryptedData
        End If
        Return String.Empty
    End Function

    Public Function GetTotalTrialDays() As Integer
        Return 30
    End Function

    Public Function GetTrialDaysElapsed() As Integer
        Dim endDate As Date
        If Date.TryParse(ReadTrialData(), endDate) Then
            Dim startDate As Date = endDate.AddDays(-GetTotalTrialDays())
            Dim elapsedDays As Integer = (Date.Now - startDate).Days
            Return If(elapsedDays >= 0, elapsedDays, 0) ' Return 0 if negative elapsed days
        End If
        Return -1 ' Return -1 for invalid trial data
    End Function

    Public Function GetTrialDaysLeft() As Integer
        Dim endDate As Date
        If Date.TryParse(ReadTrialData(), endDate) Then
            Dim remainingDays As Integer = (endDate - Date.Now).Days
            Return If(remainingDays >= 0, remainingDays, 0) ' Return 0 if negative remaining days
        End If
        Return 0 ' Return 0 for invalid trial data
    End Function

    Public Function GenerateSerialKey(appName As String, version As String, edition As String) As String
        ' Convert the edition name to uppercase for case-insensitive comparison
        Dim editionPrefix As String

        Select Case edition.ToUpper()
            Case "PERSONAL"
                editionPrefix = "PERS"
            Case "ENTERPRISE"
                editionPrefix = "ENTR"
            Case Else
                Throw New ArgumentException("Invalid edition specified. Use 'PERSONAL' or 'ENTERPRISE'.")
        End Select

        ' Generate hash part of the key using appName and version
        Dim hashPart As String = GenerateHash(appName & version).Substring(0, 4).ToUpper()

        ' Generate a random alphanumeric part
        Dim randomPart As String = GenerateRandomKey(4)

        ' Create the checksum part by hashing the concatenation of edition prefix, hash part, and random part
        Dim checksumPart As String = GenerateHash(editionPrefix & hashPart & randomPart).Substring(0, 4).ToUpper()

        ' Combine all parts to form the complete serial key
        Dim serialKey As String = $"{editionPrefix}-{hashPart}-{randomPart}-{checksumPart}"
        Return serialKey
    End Function

    Public Function ValidateSerialKey(serial As String) As Boolean
        'get the defaults
        Return ValidateSerialKey(serial, Utils.GetAppName(), Utils.GetAppVersion())
    End Function

    Public Function ValidateSerialKey(serial As String, appName As String, version As String) As Boolean
        ' Split the serial key into its parts
        Dim parts As String() = serial.Split("-"c)

        ' Validate the number of parts
        If parts.Length <> 4 Then
            Return False
        End If

        Dim editionPrefix As String = parts(0)
        Dim hashPart As String = parts(1)
        Dim randomPart As String = parts(2)
        Dim checksumPart As String = parts(3)
        Dim editionPrefixUpper As String = editionPrefix.ToUpper()

        ' Validate edition prefix
        Select Case editionPrefixUpper
            Case "PERS", "ENTR"
            Case Else
                Return False
        End Select

        ' Validate hash part
        Dim expectedHashPart As String = GenerateHash(appName & version).Substring(0, 4).ToUpper()
        If hashPart <> expectedHashPart Then
            Return False
        End If

        ' Validate checksum part
        Dim expectedChecksumPart As String = GenerateHash(editionPrefixUpper & hashPart & randomPart).Substring(0, 4).ToUpper()
        If checksumPart <> expectedChecksumPart Then
            Return False
        End If

        ' If all validations pass
        Return True
    End Function

    ' Helper function to generate and return a SHA-256 hash of a given string
    Private Function GenerateHash(input As String) As String
        Using sha256 As SHA256 = SHA256.Create()
            Dim inputBytes As Byte() = Encoding.UTF8.GetBytes(input)
            Dim hashBytes As Byte() = sha256.ComputeHash(inputBytes)

            ' Convert hash bytes to a hexadecimal string
            Dim sb As New StringBuilder()
            For Each b As Byte In hashBytes
                sb.Append(b.ToString("x2")) ' x2 format ensures two digits, e.g., "0f" instead of "f"
            Next
            Return sb.ToString()
        End Using
    End Function

    ' Helper function to generate a random alphanumeric key of a given length
    Private Function GenerateRandomKey(length As Integer) As String
        Dim chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim random As New Random()
        Dim sb As New StringBuilder(length)

        For i As Integer = 1 To length
            sb.Append(chars(random.[Next](chars.Length)))
        Next

        Return sb.ToString()
    End Function

    Public Sub SaveSerialKey(serialKey As String)
        Dim encryptedSerial As String = EncryptData(serialKey)
        File.WriteAllText(LicenseFileName, encryptedSerial)
    End Sub

    Public Function ReadSerialKey() As String
        If File.Exists(LicenseFileName) Then
            Dim encryptedSerial As String = File.ReadAllText(LicenseFileName)
            Dim serialKey As String = DecryptData(encryptedSerial)
            Return serialKey
        End If
        Return String.Empty
    End Function

    Private Function EncryptData(data As String) As String
        Dim key As Byte() = Encoding.UTF8.GetBytes(EncryptionKey.PadRight(32, " "c))
        Using aes As Aes = Aes.Create()
            aes.Key = key
            aes.IV = New Byte(15) {} ' Use a zero IV for simplicity

            Using encryptor As ICryptoTransform = aes.CreateEncryptor(aes.Key, aes.IV)
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
                        Using sw As New StreamWriter(cs)
                            sw.Write(data)
                        End Using
                    End Using
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End Using
    End Function

    Private Function DecryptData(encryptedData As String) As String
        Dim key As Byte() = Encoding.UTF8.GetBytes(EncryptionKey.PadRight(32, " "c))
        Using aes As Aes = Aes.Create()
            aes.Key = key
            aes.IV = New Byte(15) {} ' Use the same IV used during encryption

            Using decryptor As ICryptoTransform = aes.CreateDecryptor(aes.Key, aes.IV)
                Using ms As New MemoryStream(Convert.FromBase64String(encryptedData))
                    Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                        Using sr As New StreamReader(cs)
                            Return sr.ReadToEnd()
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Function

    Public Function IsValidLicense() As Boolean
        Return ValidateSerialKey(ReadSerialKey())
    End Function

    Public Function GetLicenseEdition() As String
        ' Read the serial key from the file or another appropriate source
        Dim serialKey As String = ReadSerialKey()

        ' Check if the serial key is empty
        If String.IsNullOrEmpty(serialKey) Then
            Return String.Empty
        End If

        ' Split the serial key into its parts
        Dim parts As String() = serialKey.Split("-"c)

        ' Validate the number of parts
        If parts.Length <> 4 Then
            Return String.Empty
        End If

        ' Get the edition prefix part (first part of the key)
        Dim editionPrefix As String = parts(0).ToUpper()

        ' Determine the edition based on the prefix
        Select Case editionPrefix
            Case "PERS"
                Return "Personal"
            Case "ENTR"
                Return "Enterprise"
            Case Else
                Return "Unknown"
        End Select
    End Function

    Public Function ActivateLicense() As LicenseInfo
        Dim longMessage As String
        Dim shortMessage As String

        ' This function checks if the license is valid and retrieves the edition
        If IsValidLicense() Then
            longMessage = "This product is Licensed. " & GetLicenseEdition() & " Edition"
            shortMessage = "Licensed (" & GetLicenseEdition() & " Edition)"
            Utils.SetApplicationState(Utils.ApplicationState.Enable, Utils.MainForm)
            Utils.SetActivateLicenseMenuState(False)
        ElseIf GetTrialDaysElapsed() = -1 Then ' no trial key
            longMessage = "This product is in Trial Mode. " & CType((GetTotalTrialDays() - 1), String) & " days left."
            shortMessage = "Trial (" & CType((GetTotalTrialDays() - 1), String) & " days left)"
            'create trial
            Me.CreateTrialLicense()
            Utils.SetApplicationState(Utils.ApplicationState.Enable, Utils.MainForm)
        ElseIf GetTrialDaysElapsed() > GetTotalTrialDays() Then
            Utils.SetApplicationState(Utils.ApplicationState.Disable, Utils.MainForm)
            longMessage = "This product has expired"
            shortMessage = "This product has expired"
        Else
            longMessage = "This product is in Trial Mode. " & GetTrialDaysLeft() & " days left."
            shortMessage = "Trial (" & GetTrialDaysLeft() & " days left)"
            Utils.SetApplicationState(Utils.ApplicationState.Enable, Utils.MainForm)
        End If
        Utils.SetAppTitle(Utils.GetAppTitle() & " - " & shortMessage)
        Return (New LicenseInfo(longMessage, shortMessage, Me.GetTrialDaysElapsed(), Me.GetTotalTrialDays(), Me.GetTrialDaysLeft(), Me.GetLicenseEdition()))
    End Function
End Class

Public Class LicenseInfo
    Public LongMessage As String
    Public ShortMessage As String
    Public TrialDaysElapsed As Integer
    Public TrialDaysTotal As Integer
    Public TrialDaysLeft As Integer
    Public Edition As String

    Public Sub New(longMessage As String, shortMessage As String, trialDaysElapsed As Integer, trialDaysTotal As Integer, trialDaysLeft As Integer, edition As String)
        Me.LongMessage = longMessage
        Me.ShortMessage = shortMessage
        Me.TrialDaysElapsed = trialDaysElapsed
        Me.TrialDaysTotal = trialDaysTotal
        Me.TrialDaysLeft = trialDaysLeft
        Me.Edition = edition
    End Sub
End Class
