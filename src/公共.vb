' Encrypts and decrypts XML documents with RSA, using a key pair held in the machine key container
' "Key_Container_XmlRsa". SetRsaInPC1 must run first: it writes the public key to xml.rsa.public,
' which EncryptXML1 reads to encrypt the root element. DecryptXml1 takes the private key from the
' same container, and both sides use the key name "cait".
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Class 公共
    Public Shared Sub SetRsaInPC1()
        Dim cspParam As New CspParameters()
        cspParam.KeyContainerName = "Key_Container_XmlRsa"
        cspParam.KeyNumber = 1
        cspParam.Flags = CspProviderFlags.UseMachineKeyStore
        ' This constructor reuses the container's key pair, creating one if none exists;
        ' ToXmlString(False) exports only the public half.
        Dim rsaProvider As New RSACryptoServiceProvider(cspParam)
        ' Write the asymmetric key to a file.
        Using sw As New StreamWriter("xml.rsa.public", False, Encoding.UTF8)
            sw.Write(rsaProvider.ToXmlString(False))
            sw.Flush()
        End Using
        rsaProvider.Clear()
    End Sub

    Public Shared Sub DecryptXml1(path2 As String, ByRef pz As XDocument)
        ' Create a new CspParameters object to specify a key container.
        Dim cspParam As New CspParameters()
        cspParam.KeyContainerName = "Key_Container_XmlRsa"
        cspParam.KeyNumber = 1
        cspParam.Flags = CspProviderFlags.UseMachineKeyStore

        ' Create a new RSA key and save it in the container.  
        Dim rsaKey As New RSACryptoServiceProvider(cspParam)

        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(path2)

        Dim exml As EncryptedXml = New EncryptedXml(xmlDoc)
        exml.AddKeyNameMapping("cait", rsaKey)
        exml.DecryptDocument()
        pz = XDocument.Load(New XmlNodeReader(xmlDoc))

    End Sub


    Public Shared Sub EncryptXML1(ByRef pz As XDocument, path2 As String)
        Dim rsa As New RSACryptoServiceProvider()
        Dim xmlDoc As New XmlDocument()
        xmlDoc.XmlResolver = Nothing
        ' Only the public key is loaded, which is enough to encrypt.
        xmlDoc.Load("xml.rsa.public")
        rsa.FromXmlString(xmlDoc.OuterXml())


        Dim doc As New XmlDocument()

        Dim name As String = ""
        Dim Temp As New XmlDocument()
        Dim r As XmlReader = pz.CreateReader()
        Temp.Load(r)

        Dim fnode As XmlElement
        ' name is empty here, so the whole root element is encrypted.
        If name = String.Empty Then
            fnode = Temp.DocumentElement
        Else
            fnode = TryCast(Temp.SelectSingleNode(name), XmlElement)
        End If

        Dim xmlec As EncryptedXml = New EncryptedXml(doc)
        xmlec.AddKeyNameMapping("cait", rsa)
        Dim ExData As EncryptedData = xmlec.Encrypt(fnode, "cait")
        ' Passing False replaces the element itself, tags included.
        EncryptedXml.ReplaceElement(fnode, ExData, False)
        Using sw As New StreamWriter(path2, False, Encoding.UTF8)
            Temp.Save(sw)
        End Using
    End Sub

End Class
