' Stand-in for msbconv, the separate MSBT converter that the editor runs and that can't be had here.
' It is called in three ways; the input's first bytes tell which way it converts:
'   msbconv "<in.msbt>" "<out>"    MSBT to XML
'   msbconv "<in xml>"             XML to MSBT, written beside the input with the extension .msbt
'   msbconv "<in xml>" "<out>"     XML to MSBT at <out>
' It reads and writes the MSBT header (byte order from its byte-order mark, UTF-16 text), the LBL1
' labels, the ATR1 attribute bytes if present and the TXT2 messages, whose 0x0E control sequences
' become <control> elements holding their group, type and parameter bytes. What it can't read ends
' in a message on stderr and exit code 1, with no output written.
Imports System.IO
Imports System.Text
Imports System.Xml.Linq

''' <summary>
''' Main picks a direction from the MsgStdBn magic and passes the bytes to ToXml, or the parsed root
''' to ToMsbt. Each of these first sets the shared bigEndian flag, and every later U16, U32 and Put
''' call follows that flag. ToXml walks the section table, fills the label array by each LBL1
''' entry's message index, and then decodes TXT2 message by message. ToMsbt builds LBL1, ATR1 and
''' TXT2 in memory streams whose offsets count from each section's body. It appends each section
''' padded to 16 bytes and then writes the total length at offset 0x12.
''' </summary>
Module Program
    Dim bigEndian As Boolean

    Function Main(args As String()) As Integer
        Try
            Dim data = File.ReadAllBytes(args(0))
            If data.Length >= 8 AndAlso Encoding.ASCII.GetString(data, 0, 8) = "MsgStdBn" Then
                Dim xml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & ToXml(data).ToString(SaveOptions.DisableFormatting)
                File.WriteAllText(args(1), xml)
            Else
                Dim msbt = ToMsbt(XDocument.Load(args(0), LoadOptions.PreserveWhitespace).Root)
                File.WriteAllBytes(If(args.Length > 1, args(1), Path.ChangeExtension(args(0), ".msbt")), msbt)
            End If
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("msbconv: " & ex.Message)
            Return 1
        End Try
    End Function

    Function U16(data As Byte(), at As Integer) As Integer
        Return If(bigEndian, CInt(data(at)) << 8 Or data(at + 1), CInt(data(at + 1)) << 8 Or data(at))
    End Function

    Function U32(data As Byte(), at As Integer) As Integer
        Return If(bigEndian, U16(data, at) << 16 Or U16(data, at + 2), U16(data, at + 2) << 16 Or U16(data, at))
    End Function

    Function Hex(data As Byte(), at As Integer, count As Integer) As String
        Return BitConverter.ToString(data, at, count).Replace("-", "")
    End Function

    Function ToXml(data As Byte()) As XElement
        bigEndian = data(8) = &HFE
        If data(12) <> 1 Then Throw New InvalidDataException("only UTF-16 messages can be read")
        Dim sections As New Dictionary(Of String, Integer)
        Dim offset = &H20
        For section = 1 To U16(data, &HE)
            sections(Encoding.ASCII.GetString(data, offset, 4)) = offset + 16
            offset += 16 + ((U32(data, offset + 4) + 15) \ 16) * 16
        Next
        If Not sections.ContainsKey("LBL1") OrElse Not sections.ContainsKey("TXT2") Then Throw New InvalidDataException("LBL1 or TXT2 is missing")
        Dim lbl = sections("LBL1"), txt = sections("TXT2")
        Dim labels(U32(data, txt) - 1) As String
        For slot = 0 To U32(data, lbl) - 1
            Dim at = lbl + U32(data, lbl + 8 + slot * 8)
            For entry = 1 To U32(data, lbl + 4 + slot * 8)
                labels(U32(data, at + 1 + data(at))) = Encoding.ASCII.GetString(data, at + 1, data(at))
                at += data(at) + 5
            Next
        Next
        Dim root As New XElement("msbt", New XAttribute("endian", If(bigEndian, "big", "little")), New XAttribute("slots", U32(data, lbl)))
        Dim atr = 0, atrSize = 0
        Dim hasAttributes = sections.TryGetValue("ATR1", atr)
        If hasAttributes Then
            atrSize = U32(data, atr + 4)
            root.Add(New XAttribute("attributeSize", atrSize))
        End If
        For i = 0 To labels.Length - 1
            Dim message As New XElement("message", New XAttribute("label", labels(i)))
            If hasAttributes Then message.Add(New XAttribute("attributes", Hex(data, atr + 8 + i * atrSize, atrSize)))
            Dim at = txt + U32(data, txt + 4 + i * 4)
            Dim text As New StringBuilder
            Do
                Dim c = U16(data, at)
                at += 2
                If c = 0 Then Exit Do
                If c = &HE Then
                    message.Add(text.ToString())
                    text.Clear()
                    Dim size = U16(data, at + 4)
                    message.Add(New XElement("control", New XAttribute("group", U16(data, at)), New XAttribute("type", U16(data, at + 2)), New XAttribute("params", Hex(data, at + 6, size))))
                    at += 6 + size
                Else
                    text.Append(ChrW(c))
                End If
            Loop
            message.Add(text.ToString())
            root.Add(vbLf, message)
        Next
        root.Add(vbLf)
        Return root
    End Function

    Sub Put(out As Stream, value As Long, size As Integer)
        For i = 0 To size - 1
            out.WriteByte(CByte(value >> (If(bigEndian, size - 1 - i, i) * 8) And &HFF))
        Next
    End Sub

    Function Bytes(hexText As String) As Byte()
        Return Enumerable.Range(0, hexText.Length \ 2).Select(Function(i) Convert.ToByte(hexText.Substring(i * 2, 2), 16)).ToArray()
    End Function

    ' A label's slot in the LBL1 hash table.
    Function HashSlot(label As String, slots As Integer) As Integer
        Dim hash As Long = 0
        For Each c In label
            hash = (hash * &H492 + AscW(c)) And &HFFFFFFFFL
        Next
        Return CInt(hash Mod slots)
    End Function

    Sub AddSection(out As Stream, name As String, section As MemoryStream)
        out.Write(Encoding.ASCII.GetBytes(name), 0, 4)
        Put(out, section.Length, 4)
        Put(out, 0, 8)
        section.WriteTo(out)
        Do While out.Length Mod 16 <> 0
            out.WriteByte(&HAB)
        Loop
    End Sub

    Function ToMsbt(root As XElement) As Byte()
        bigEndian = root.@endian = "big"
        Dim messages = root.Elements("message").ToList()
        Dim slots = CInt(If(root.@slots, "101"))
        Dim lbl As New MemoryStream, entries As New MemoryStream
        Put(lbl, slots, 4)
        For s = 0 To slots - 1
            Dim current = s
            Dim inSlot = Enumerable.Range(0, messages.Count).Where(Function(i) HashSlot(messages(i).@label, slots) = current).ToList()
            Put(lbl, inSlot.Count, 4)
            Put(lbl, 4 + slots * 8 + entries.Length, 4)
            For Each i In inSlot
                Dim name = Encoding.ASCII.GetBytes(messages(i).@label)
                entries.WriteByte(CByte(name.Length))
                entries.Write(name, 0, name.Length)
                Put(entries, i, 4)
            Next
        Next
        entries.WriteTo(lbl)

        Dim txt As New MemoryStream, texts As New MemoryStream
        Put(txt, messages.Count, 4)
        For Each message In messages
            Put(txt, 4 + messages.Count * 4 + texts.Length, 4)
            For Each node In message.Nodes()
                Dim control = TryCast(node, XElement)
                If control Is Nothing Then
                    For Each c In CType(node, XText).Value
                        Put(texts, AscW(c), 2)
                    Next
                Else
                    Dim params = Bytes(control.@params)
                    Put(texts, &HE, 2)
                    Put(texts, CInt(control.@group), 2)
                    Put(texts, CInt(control.@type), 2)
                    Put(texts, params.Length, 2)
                    texts.Write(params, 0, params.Length)
                End If
            Next
            Put(texts, 0, 2)
        Next
        texts.WriteTo(txt)

        Dim out As New MemoryStream
        out.Write(Encoding.ASCII.GetBytes("MsgStdBn"), 0, 8)
        Put(out, &HFEFF, 2)
        Put(out, 0, 2)
        out.WriteByte(1) ' UTF-16
        out.WriteByte(3) ' version
        Put(out, If(root.@attributeSize Is Nothing, 2, 3), 2)
        Put(out, 0, 16) ' the file size is set below, and the rest of the header stays zero
        AddSection(out, "LBL1", lbl)
        If root.@attributeSize IsNot Nothing Then
            Dim atr As New MemoryStream
            Put(atr, messages.Count, 4)
            Put(atr, CInt(root.@attributeSize), 4)
            For Each message In messages
                Dim attributes = Bytes(message.@attributes)
                atr.Write(attributes, 0, attributes.Length)
            Next
            AddSection(out, "ATR1", atr)
        End If
        AddSection(out, "TXT2", txt)
        out.Position = &H12
        Put(out, out.Length, 4)
        Return out.ToArray()
    End Function
End Module
