''' <summary>
''' Checks two parts apart from the exam flow: the login button, enabled only while both the number
''' and name boxes hold text, and 公共's XML encryption, which writes an RSA key file, encrypts a
''' small paper so its text no longer shows, and decrypts it back to the same XML.
''' </summary>
Public Class StartTests
    Inherits ExamTest

    <Fact>
    Public Sub LoginShowsAndStartsOnlyWithNumberAndName()
        Dim login = Forms.学生登录
        login.Show()
        Assert.True(login.Visible)
        Assert.False(login.btnlogin.Enabled)
        login.TextBox1.Text = "1001"
        Assert.False(login.btnlogin.Enabled)
        login.TextBox2.Text = "张三"
        Assert.True(login.btnlogin.Enabled)
        login.TextBox1.Text = ""
        Assert.False(login.btnlogin.Enabled)
    End Sub

    <Fact>
    Public Sub XmlEncryptionWithTheMachineKeyRoundTrips()
        ' Mono's CryptoConfig lacks the XML Encryption name of AES-256, which .NET Framework maps.
        Security.Cryptography.CryptoConfig.AddAlgorithm(GetType(Security.Cryptography.RijndaelManaged), "http://www.w3.org/2001/04/xmlenc#aes256-cbc")
        ' Key and paper files are written to the current directory, so each run gets a fresh
        ' folder.
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        公共.SetRsaInPC1()
        Assert.Contains("<Modulus>", File.ReadAllText("xml.rsa.public"))
        Dim paper = XDocument.Parse("<confige><no>1001</no><zongfen>66</zongfen></confige>")
        公共.EncryptXML1(paper, "paper.xml")
        ' The student number missing from the file shows the paper was not stored as plain text.
        Assert.DoesNotContain("1001", File.ReadAllText("paper.xml"))
        Dim back As XDocument = Nothing
        公共.DecryptXml1("paper.xml", back)
        Assert.Equal(paper.ToString(), back.ToString())
    End Sub
End Class
