#Region "Imports"

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

#End Region 'Imports

#Region "Serialize Dictionary"

''' <summary>
''' Dictionary that writes its entries as a flat series of item elements, each holding a key element
''' and a value element, and can store that XML in an AES-encrypted file and read it back.
''' </summary>
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

#Region "Shadow Definitions"

    ''' <summary>
    ''' One serializer per type argument, built with the instance and reused for every key or value
    ''' written or read.
    ''' </summary>
    Private ReadOnly m_KeySerializer As XmlSerializer = New XmlSerializer(GetType(TKey))
    Private ReadOnly m_ValueSerializer As XmlSerializer = New XmlSerializer(GetType(TValue))

#End Region 'Shadow Definitions

    ''' <summary>
    ''' Writes one item element per entry, in the dictionary's enumeration order. No root element is
    ''' written, so the writer must accept a fragment.
    ''' </summary>
    Private Sub WriteXml(ByVal Writer As XmlWriter)

        For Each Key As TKey In MyBase.Keys
            Writer.WriteStartElement("item")
            Writer.WriteStartElement("key")
            m_KeySerializer.Serialize(Writer, Key)
            Writer.WriteEndElement()
            Writer.WriteStartElement("value")
            Dim Value As TValue = MyBase.Item(Key)
            m_ValueSerializer.Serialize(Writer, Value)
            Writer.WriteEndElement()
            Writer.WriteEndElement()
        Next
        Writer.Flush()

    End Sub

    Private Sub ReadXml(ByVal Reader As XmlReader)

        ' IsEmptyElement must be read before Read moves past the element. An empty element has no
        ' end tag to consume, so reading stops right after it.
        Dim WasEmpty As Boolean = Reader.IsEmptyElement

        Reader.Read()

        If WasEmpty Then Exit Sub

        ' The loop ends at the first content node that is not an item start element.
        While Reader.IsStartElement("item")
            Reader.ReadStartElement("item")

            Reader.ReadStartElement("key")
            Dim Key As TKey = CType(m_KeySerializer.Deserialize(Reader), TKey)
            Reader.ReadEndElement()

            Reader.ReadStartElement("value")
            Dim Value As TValue = CType(m_ValueSerializer.Deserialize(Reader), TValue)
            Reader.ReadEndElement()

            ' Add throws on a key already present. Entries that were in the dictionary before the
            ' read are kept.
            MyBase.Add(Key, Value)

            Reader.ReadEndElement()
            ' Skips whitespace between items so the next IsStartElement test lands on the next
            ' item.
            Reader.MoveToContent()
        End While

    End Sub

    Public Sub EncryptToFile(ByVal OutputFile As String,
                              ByVal Password As String)

        ' These bytes serve as both key and IV, so they must be 16 bytes long. For example, an
        ' eight-character ASCII password doubled gives 16.
        Dim IV As Byte() = Encoding.UTF8.GetBytes(Password & Password)

        Using Stream As MemoryStream = New MemoryStream()

            Using Writer As XmlWriter = XmlWriter.Create(Stream, New XmlWriterSettings() With {.ConformanceLevel = ConformanceLevel.Fragment})
                WriteXml(Writer)
                Writer.Flush()
            End Using

            ' Rewinds so the copy loop starts at the first byte the XML writer produced.
            Stream.Position = 0
            Try
                Using AesAlg As Aes = Aes.Create()
                    Using Fs As FileStream = New FileStream(OutputFile, FileMode.Create)
                        ' The last padded block is written when this CryptoStream is disposed,
                        ' which happens before the file stream closes.
                        Using CsEncrypt As CryptoStream = New CryptoStream(Fs, AesAlg.CreateEncryptor(IV, IV), CryptoStreamMode.Write)
                            Dim B As Integer = Stream.ReadByte
                            While B <> -1
                                CsEncrypt.WriteByte(CByte(B))
                                B = Stream.ReadByte
                            End While
                            CsEncrypt.Flush()
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Throw
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Decrypts the whole file into memory, then parses it as a fragment with ReadXml, adding its
    ''' entries to this dictionary. It needs the same password EncryptToFile used. Any exception
    ''' ends the method without rethrowing, so entries added before the failure stay.
    ''' </summary>
    Public Sub DecryptFromFile(ByVal InputFile As String,
                                ByVal Password As String)
        Try
            Dim IV As Byte() = Encoding.UTF8.GetBytes(Password & Password)
            Using AesAlg As Aes = Aes.Create()
                Using Fs As FileStream = New FileStream(InputFile, FileMode.Open, FileAccess.Read)
                    Using CsDecrypt As CryptoStream = New CryptoStream(Fs, AesAlg.CreateDecryptor(IV, IV), CryptoStreamMode.Read)
                        Using Stream As MemoryStream = New MemoryStream()

                            Using Writer As XmlWriter = XmlWriter.Create(Stream, New XmlWriterSettings() With {.ConformanceLevel = ConformanceLevel.Fragment})
                                Dim B As Integer = CsDecrypt.ReadByte
                                While B <> -1
                                    Stream.WriteByte(CByte(B))
                                    B = CsDecrypt.ReadByte
                                End While
                                Writer.Flush()
                            End Using
                            ' Rewinds so the reader starts at the first decrypted byte.
                            Stream.Position = 0

                            Using Reader As XmlReader = XmlReader.Create(Stream, New XmlReaderSettings() With {.ConformanceLevel = ConformanceLevel.Fragment})
                                ReadXml(Reader)
                            End Using

                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
        End Try

    End Sub 'DecryptFromFile

#Region "Inheritance Members"

    Private Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Private Sub System_Xml_Serialization_IXmlSerializable_ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml

    End Sub

    Private Sub System_Xml_Serialization_IXmlSerializable_WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml

    End Sub

#End Region 'Inheritance Members

End Class 'SerializableDictionary

#End Region 'Serialize Dictionary
