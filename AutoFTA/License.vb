Imports Microsoft.Win32
Imports System.Net.NetworkInformation
Imports System.Management
Imports System.Xml
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.IO


''' <summary>
''' Reads this machine's adapter address and signs or verifies XML licence files with RSA.
''' </summary>
Class License
    Sub New()

    End Sub
    Function getMacAddress() As String
        Return getMacAddressByReg()
    End Function
    ''' <summary>
    ''' Returns the first adapter classed as wired PCI or wireless, falling back to WMI when none
    ''' qualifies. The result is hex without separators, e.g. "001122AABBCC", and may be "".
    ''' </summary>
    Private Function getMacAddressByReg() As String
        Dim sMacAddress As String = ""
        Dim NetWorkInterfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces

        For Each ni As NetworkInterface In NetWorkInterfaces
            Dim nicDeviceType As String = "未知网卡"
            '此为偷懒方式，在注册表中查询MediaSubType项值可判断是物理还是虚拟网卡，另查询PnpInstanceID是否以PCI开头也可判断
            Dim regPath As String = "SYSTEM\CurrentControlSet\Control\Network\{4D36E972-E325-11CE-BFC1-08002BE10318}\" & ni.Id & "\Connection"
            Dim rk As RegistryKey
            rk = Registry.LocalMachine.OpenSubKey(regPath, False)
            ' Adapters without this Connection key stay unclassified and are skipped.
            If rk IsNot Nothing Then
                ' Missing values default to "" and 0, which leave the adapter unclassified.
                Dim PnpInstanceID As String = rk.GetValue("PnpInstanceID", "").ToString
                Dim MediaSubType As Integer = Convert.ToInt32(rk.GetValue("MediaSubType", 0))
                If PnpInstanceID.Length > 3 AndAlso PnpInstanceID.Substring(0, 3) = "PCI" And MediaSubType <> 2 Then
                    nicDeviceType = "物理网卡"
                Else
                    If MediaSubType = 1 Then
                        nicDeviceType = "虚拟网卡"
                    ElseIf MediaSubType = 2 Then
                        nicDeviceType = "无线网卡"
                    End If
                End If
            End If
            ' Virtual and unclassified adapters are never returned. The enumeration order decides
            ' which qualifying adapter wins.
            If nicDeviceType = "物理网卡" Then
                sMacAddress = ni.GetPhysicalAddress.ToString
                Return sMacAddress
            ElseIf nicDeviceType = "无线网卡" Then
                sMacAddress = ni.GetPhysicalAddress.ToString
                Return sMacAddress
            End If
        Next

        If sMacAddress.Length = 0 Then
            sMacAddress = getMacByWMI()
            If sMacAddress.Length <> 0 Then Return sMacAddress
            Return sMacAddress
        End If
        Return sMacAddress
    End Function


    ''' <summary>
    ''' Uses the first IP-enabled adapter. WMI gives "00:11:22:AA:BB:CC", and the two-character
    ''' slices at 0, 3, 6, 9, 12 and 15 give "001122AABBCC". A failed query returns "".
    ''' </summary>
    Private Function getMacByWMI() As String
        Dim sMacAddress As String = ""
        Dim oMs As ManagementClass
        Dim oMc As ManagementObjectCollection
        Try
            oMs = New ManagementClass("Win32_NetworkAdapterConfiguration")
            oMc = oMs.GetInstances()
        Catch ex As Exception
            Return ""
        End Try
        For Each oMo As ManagementObject In oMc
            Try
                If CBool(oMo("IPEnabled")) Then
                    sMacAddress = oMo("MacAddress").ToString()
                    oMo.Dispose()
                    ' A shorter or differently formatted address throws here, and the catch moves
                    ' on to the next adapter.
                    Dim s As String = sMacAddress.Substring(0, 2) & sMacAddress.Substring(3, 2) & sMacAddress.Substring(6, 2) & sMacAddress.Substring(9, 2) & sMacAddress.Substring(12, 2) & sMacAddress.Substring(15, 2)
                    Return s
                End If
            Catch ex As Exception
            End Try
        Next oMo
        Return ""
    End Function

    ' Sign an XML file. 
    ' This document cannot be verified unless the verifying 
    ' code has the key with which it was signed.
    Shared Sub SignXml(ByVal Doc As XmlDocument)

        ' Generate a signing key
        Dim Key As New RSACryptoServiceProvider
        ' Signing needs the private key parameters. VerifyXml holds only the matching modulus and
        ' exponent.
        Key.FromXmlString("<RSAKeyValue>PRIVATE_RSA_KEY_XML_PLACEHOLDER</RSAKeyValue>")

        ' Doc also needs a root element, because the signature is appended to it.
        If Doc Is Nothing Then
            Throw New ArgumentException("Doc")
        End If
        If Key Is Nothing Then
            Throw New ArgumentException("Key")
        End If


        ' Create a SignedXml object.
        Dim SignedXml As New SignedXml(Doc)


        ' Add the key to the SignedXml document. 
        SignedXml.SigningKey = Key

        ' Create a reference to be signed.
        Dim Reference As New Reference
        ' An empty Uri signs the whole document. The enveloped transform excludes the Signature
        ' element from the digest, so appending it afterwards keeps the signature valid.
        Reference.Uri = ""

        ' Add an enveloped transformation to the reference.
        Dim Env As New XmlDsigEnvelopedSignatureTransform
        Reference.AddTransform(Env)

        ' Add the reference to the SignedXml object.
        SignedXml.AddReference(Reference)

        ' Compute the signature.
        SignedXml.ComputeSignature()

        ' Get the XML representation of the signature and save
        ' it to an XmlElement object.
        Dim XmlDigitalSignature As XmlElement = SignedXml.GetXml()

        ' Append the element to the XML document.
        Doc.DocumentElement.AppendChild(Doc.ImportNode(XmlDigitalSignature, True))
    End Sub 'SignXml


    ''' <summary>
    ''' Returns the check result against the embedded public key. Zero or several Signature elements
    ''' throw CryptographicException instead of returning False.
    ''' </summary>
    Function VerifyXml(ByVal Doc As XmlDocument) As Boolean


        ' Load the verification key
        Dim Key As New RSACryptoServiceProvider
        Key.FromXmlString("<RSAKeyValue><Modulus>tHLTOxkEH9gVCuFyupLhDYZWXYLT/lv8RTUNI2VLWNlH/2/7juc7Y8bfppYves3Foh9ZV+YUZ7NkhGNMIjAKrR/dPOznVERu5qaROe8PKSubjdP/bk21csbrhFJo6HRBTG4v6Ngh3Q4WMhzjoJYY2XMi48Eq3bfGS1/+y6AX14k=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>")

        ' Check arguments.
        If Doc Is Nothing Then
            Throw New ArgumentException("Doc")
        End If
        If Key Is Nothing Then
            Throw New ArgumentException("Key")
        End If


        ' Create a new SignedXml object and pass it
        ' the XML document class.
        Dim SignedXml As New SignedXml(Doc)
        ' Find the "Signature" node and create a new
        ' XmlNodeList object.
        Dim NodeList As XmlNodeList = Doc.GetElementsByTagName("Signature")

        ' Throw an exception if no single signature was found.
        If NodeList.Count <= 0 Then
            Throw New CryptographicException("License验证失败: 未找到有效的数字签名")
        End If
        ' Several signatures are rejected, so there is no choosing which one to check.
        If NodeList.Count >= 2 Then
            Throw New CryptographicException("License验证失败: 未找到有效的数字签名")
        End If

        ' Load the first <signature> node.  
        SignedXml.LoadXml(CType(NodeList(0), XmlElement))

        ' Check the signature and return the result.
        Return SignedXml.CheckSignature(Key)

    End Function 'VerifyXml

End Class
