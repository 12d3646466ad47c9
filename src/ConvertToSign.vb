Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography

''' <summary>
''' Signs a file with an RSA certificate key from the current user's personal store and writes the
''' file, Base64-encoded, into an XML signature envelope. SignPDF probes the store for a key that
''' can sign, then writes SignedInfo with the digest from GetSHA1Hash, the signature, the public
''' key, an Object holding name, extension, timestamp and content, and the certificate. It returns
''' True when the envelope is written, or False after a message box when no key signs or a step
''' inside its main Try throws.
''' </summary>
Public Class ConvertToSign
  Public Function SignPDF(ByVal lawyerID As String, ByVal FullPDFPath As String, ByVal SignDocPath As String, ByVal DocumentOriginNameWithoutExt As String, ByVal DocumentExtension As String) As Boolean
    Try
      ' Clearing old output is best effort: a failed delete is swallowed, and the XmlTextWriter
      ' below creates or overwrites the file anyway.
      If IO.File.Exists(SignDocPath) Then
        IO.File.Delete(SignDocPath)
      End If
    Catch ex As Exception
    End Try

    ' The writer opens before a certificate is chosen, so the output file exists even when False
    ' is returned.
    Dim writer As XmlTextWriter = New XmlTextWriter(SignDocPath, System.Text.Encoding.UTF8)

    Dim st As X509Store = New X509Store(StoreName.My, StoreLocation.CurrentUser)
    st.Open(OpenFlags.ReadOnly)

    'Select a certificate
    Dim scollection As X509Certificate2Collection = st.Certificates
    Dim x509 As X509Certificate2 = Nothing, candidate As X509Certificate2

    Dim fs = New System.IO.FileStream(FullPDFPath, IO.FileMode.Open)
    ' fs.Length - 1 is the upper bound, so a 1,000-byte file gives a 1,000-element array, and an
    ' empty file gives an empty one.
    Dim arrBytes As Byte() = New Byte(fs.Length - 1) {}
    fs.Read(arrBytes, 0, fs.Length)
    fs.Close()
    Dim myString As String = Convert.ToBase64String(arrBytes)


    Try

      ' Keeps the first certificate whose private key casts to RSACryptoServiceProvider and signs
      ' without throwing; certificates with no private key or another key type throw and are
      ' skipped, so store order decides between several usable ones.
      For Each candidate In scollection
        Try

          Dim csp As RSACryptoServiceProvider = CType(candidate.PrivateKey, RSACryptoServiceProvider)
          Dim toSign As Byte() = System.Text.Encoding.Default.GetBytes(myString)
          Dim signature As Byte() = csp.SignData(toSign, New SHA1Managed())
          x509 = candidate
          Exit For
        Catch ex As Exception
        End Try

      Next candidate

      If x509 Is Nothing Then
        MsgBox("לא מזהה כרטיס חכם")
        writer.Close()
        st.Close()
        Return False
      End If

      st.Close()

      writer.Formatting = Formatting.Indented
      writer.Indentation = 2

      ' DocumentEnvelope holds SignaturePackage, which holds Signature (SignedInfo,
      ' SignatureValue, KeyInfo, Object) and then Certificate; each WriteEndElement closes the
      ' latest open element, so the pairs must stay balanced.
      writer.WriteStartElement("DocumentEnvelope")
      writer.WriteStartElement("SignaturePackage")
      writer.WriteStartElement("Signature")
      writer.WriteAttributeString("xmlns", "http://www.w3.org/2000/09/xmldsig#")
      writer.WriteStartElement("SignedInfo")
      writer.WriteStartElement("CanonicalizationMethod")
      writer.WriteAttributeString("Algorithm", "http://www.w3.org/TR/2001/REC-xml-c14n-20010315")
      writer.WriteEndElement()
      writer.WriteStartElement("SignatureMethod")
      writer.WriteAttributeString("Algorithm", "http://www.w3.org/2000/09/xmldsig#rsa-sha1")
      writer.WriteEndElement()
      writer.WriteStartElement("Reference")
      writer.WriteAttributeString("URI", "#SignedDoc")
      writer.WriteStartElement("DigestMethod")
      writer.WriteAttributeString("Algorithm", "http://www.w3.org/2000/09/xmldsig#sha1")
      writer.WriteEndElement()
      writer.WriteStartElement("DigestValue")
      ' The digest covers the raw file bytes, Base64-encoded.
      writer.WriteString(GetSHA1Hash(FullPDFPath))
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteEndElement()

      Dim fs1 = New System.IO.FileStream(FullPDFPath, IO.FileMode.Open)
      Dim arrBytes1() As Byte = New Byte(fs1.Length - 1) {}
      fs1.Read(arrBytes1, 0, fs1.Length)
      fs1.Close()
      Dim myString1 = Convert.ToBase64String(arrBytes1)

      Dim csp1 = CType(x509.PrivateKey, RSACryptoServiceProvider)
      ' What gets signed is the default-encoding bytes of the Base64 text, the same text later
      ' written into DocumentContent.
      Dim toSign1 = System.Text.Encoding.Default.GetBytes(myString1)
      Dim signature1() As Byte = csp1.SignData(toSign1, New SHA1Managed())

      Dim rsap1 As RSACryptoServiceProvider = CType(x509.PublicKey.Key, RSACryptoServiceProvider)
      Dim verified As Boolean = rsap1.VerifyData(toSign1, New SHA1Managed(), signature1)
      Dim b64CertSig As String = Convert.ToBase64String(signature1)
      ' False exports only the public part, so modulus and exponent are all that reach KeyInfo.
      Dim rsaParams As RSAParameters = rsap1.ExportParameters(False)
      Dim rsaModulus As String = Convert.ToBase64String(rsaParams.Modulus)
      Dim rsaExponent As String = Convert.ToBase64String(rsaParams.Exponent)

      writer.WriteStartElement("SignatureValue")
      writer.WriteString(b64CertSig)
      writer.WriteEndElement()
      writer.WriteStartElement("KeyInfo")
      writer.WriteStartElement("KeyValue")
      writer.WriteStartElement("RSAKeyValue")
      writer.WriteStartElement("Modulus")
      writer.WriteString(rsaModulus)
      writer.WriteEndElement()
      writer.WriteStartElement("Exponent")
      writer.WriteString(rsaExponent)
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteStartElement("Object")
      writer.WriteAttributeString("Id", "SignedDoc")
      writer.WriteStartElement("DocumentOriginName")
      ' An empty xmlns takes these children out of the xmldsig default namespace declared on
      ' Signature.
      writer.WriteAttributeString("xmlns", "")
      writer.WriteString(DocumentOriginNameWithoutExt)

      writer.WriteEndElement()
      writer.WriteStartElement("DocumentExtension")
      writer.WriteAttributeString("xmlns", "")
      writer.WriteString(DocumentExtension)

      writer.WriteEndElement()
      writer.WriteStartElement("DocumentCreationDate")
      writer.WriteAttributeString("xmlns", "")
      ' Uses local clock time; the +02:00 offset is a literal in the format string, not read from
      ' the machine's zone.
      writer.WriteString(Now.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'+02:00'"))
      writer.WriteEndElement()

      writer.WriteStartElement("DocumentContent")
      writer.WriteAttributeString("xmlns", "")
      writer.WriteString(myString1)
      writer.WriteEndElement()

      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteStartElement("Certificate")
      writer.WriteStartElement("CertBase64")
      writer.WriteString(Convert.ToBase64String(x509.RawData))
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.WriteEndElement()
      writer.Close()
      Return True

    Catch ex As Exception
      ' Any failure inside the Try shows its message, closes the writer and returns False, leaving
      ' the output file on disk.
      MsgBox(ex.Message)
      writer.Close()
      Return False
    End Try

  End Function


  Private Function ConvertStringToByteArray(ByVal data As String) As Byte()
    Return (New System.Text.UnicodeEncoding).GetBytes(data)
  End Function

  ''' <summary>
  ''' Read-only access with FileShare.ReadWrite lets the hash open the file while other handles hold
  ''' it open for writing.
  ''' </summary>
  Private Function GetFileStream(ByVal pathName As String) As IO.FileStream
    Return New IO.FileStream(pathName, IO.FileMode.Open, _
            IO.FileAccess.Read, IO.FileShare.ReadWrite)
  End Function

  ''' <summary>
  ''' Hashes the whole stream with SHA-1 and returns Base64: the 20-byte digest always becomes 28
  ''' characters ending in one "=".
  ''' </summary>
  Public Function GetSHA1Hash(ByVal pathName As String) As String
    Dim strResult As String = ""
    Dim strHashData As String = ""

    Dim arrbytHashValue() As Byte
    Dim filStream As System.IO.FileStream = Nothing

    Dim sha As New System.Security.Cryptography.SHA1CryptoServiceProvider()
    filStream = GetFileStream(pathName)
    arrbytHashValue = _
                sha.ComputeHash(filStream)
    filStream.Close()
    strHashData = Convert.ToBase64String(arrbytHashValue)
    strResult = strHashData
    Return strResult
  End Function

End Class
