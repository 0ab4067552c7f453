' A stand-in for Microsoft SQL Server for the project's code (a plain stand-in, not a product):
' TDS 7.4 packets, tokens and the data types System.Data.SqlClient sends and reads.

''' <summary>A TDS data type (TYPE_INFO) of a column, parameter or return value.</summary>
Public Class TType
    Public Code As Byte, Len As Integer, Prec As Byte, Scale As Byte, Coll As Byte() = Tds.Collation
    Shared ReadOnly Day0 As New DateTime(1900, 1, 1)
    Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub New(code As Byte, len As Integer)
        Me.Code = code : Me.Len = len
    End Sub

    ReadOnly Property IsChar As Boolean
        Get
            Return Code = &HE7 OrElse Code = &HEF OrElse Code = &HA7 OrElse Code = &HAF
        End Get
    End Property

    Function Enc() As Encoding
        ' Non-Unicode text is always encoded and decoded as code page 1251 here, whatever
        ' collation bytes the type carries; SQL Server takes the code page from the collation of
        ' the column or parameter.
        Return If(Code = &HE7 OrElse Code = &HEF, Encoding.Unicode, Encoding.GetEncoding(1251))
    End Function

    Public Shared Function Read(r As BinaryReader) As TType
        Dim t As New TType(r.ReadByte(), 0)
        Select Case t.Code
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : t.Len = r.ReadByte()
            Case &H6A, &H6C : t.Len = r.ReadByte() : t.Prec = r.ReadByte() : t.Scale = r.ReadByte()
            Case &HE7, &HEF, &HA7, &HAF : t.Len = r.ReadUInt16() : t.Coll = r.ReadBytes(5)
            ' Only these TYPE_INFO codes are read here, and any other code throws; SQL Server
            ' itself accepts further types such as date, time, binary and xml.
            Case Else : Throw New NotSupportedException("Parameter type 0x" & t.Code.ToString("X2") & " is not supported.")
        End Select
        Return t
    End Function

    Public Sub Write(w As BinaryWriter)
        w.Write(Code)
        If IsChar Then
            w.Write(CUShort(Len)) : w.Write(Coll)
        Else
            w.Write(CByte(Len))
            If Code = &H6A OrElse Code = &H6C Then w.Write(Prec) : w.Write(Scale)
        End If
    End Sub

    ''' <summary>Reads a value of this type; Nothing for NULL.</summary>
    Public Function ReadValue(r As BinaryReader) As Object
        If IsChar Then
            Dim ms As New MemoryStream
            If Len = &HFFFF Then
                If r.ReadUInt64() = UInt64.MaxValue Then Return Nothing
                Dim n = r.ReadInt32()
                While n > 0
                    ms.Write(r.ReadBytes(n)) : n = r.ReadInt32()
                End While
            Else
                Dim n = r.ReadUInt16()
                If n = &HFFFF Then Return Nothing
                ms.Write(r.ReadBytes(n))
            End If
            Return Enc().GetString(ms.ToArray())
        End If
        Dim size = r.ReadByte()
        If size = 0 Then Return Nothing
        Select Case Code
            Case &H26
                Select Case size
                    Case 1 : Return r.ReadByte()
                    Case 2 : Return r.ReadInt16()
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H68 : Return r.ReadByte() <> 0
            Case &H6D : If size = 4 Then Return r.ReadSingle() Else Return r.ReadDouble()
            Case &H6E
                If size = 4 Then Return r.ReadInt32() / 10000D
                Dim hi = CLng(r.ReadInt32())
                Return ((hi << 32) Or r.ReadUInt32()) / 10000D
            Case &H6F
                If size = 4 Then Return Day0.AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
                Return Day0.AddDays(r.ReadInt32()).AddTicks(CLng(r.ReadUInt32()) * 100000 \ 3)
            Case &H24 : Return New Guid(r.ReadBytes(16))
            Case Else ' decimal / numeric: sign byte and a little-endian magnitude
                Dim plus = r.ReadByte() = 1
                Dim s = New BigInteger(r.ReadBytes(size - 1), True).ToString().PadLeft(Scale + 1, "0"c)
                Return If(plus, "", "-") & s.Insert(s.Length - Scale, If(Scale > 0, ".", ""))
        End Select
    End Function

    ''' <summary>Writes a value of this type (Nothing or DBNull as NULL).</summary>
    Public Sub WriteValue(w As BinaryWriter, v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            If Not IsChar Then
                w.Write(CByte(0))
            ElseIf Len = &HFFFF Then
                w.Write(UInt64.MaxValue)
            Else
                w.Write(UShort.MaxValue)
            End If
            Return
        End If
        If IsChar Then
            Dim b = Enc().GetBytes(Convert.ToString(v, Inv))
            If Len = &HFFFF Then
                w.Write(CULng(b.Length))
                If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                w.Write(0)
            Else
                If b.Length > Len Then Array.Resize(b, Len)
                w.Write(CUShort(b.Length)) : w.Write(b)
            End If
            Return
        End If
        w.Write(CByte(Len))
        Select Case Code
            Case &H26
                Select Case Len
                    Case 1 : w.Write(Convert.ToByte(v))
                    Case 2 : w.Write(Convert.ToInt16(v))
                    Case 4 : w.Write(Convert.ToInt32(v))
                    Case Else : w.Write(Convert.ToInt64(v))
                End Select
            Case &H68 : w.Write(Convert.ToBoolean(v))
            Case &H6D : If Len = 4 Then w.Write(Convert.ToSingle(v, Inv)) Else w.Write(Convert.ToDouble(v, Inv))
            Case &H6E
                Dim m = CLng(Math.Round(Convert.ToDecimal(v, Inv) * 10000D))
                If Len = 4 Then w.Write(CInt(m)) Else w.Write(CInt(m >> 32)) : w.Write(CUInt(m And &HFFFFFFFFL))
            Case &H6F
                Dim d = If(TypeOf v Is DateOnly, CType(v, DateOnly).ToDateTime(TimeOnly.MinValue), Convert.ToDateTime(v, Inv))
                If Len = 4 Then
                    w.Write(CUShort((d.Date - Day0).Days)) : w.Write(CUShort(Math.Round(d.TimeOfDay.TotalMinutes)))
                Else
                    w.Write((d.Date - Day0).Days) : w.Write(CUInt(Math.Min(d.TimeOfDay.Ticks * 3 \ 100000, 25919999)))
                End If
            Case &H24 : w.Write(If(TypeOf v Is Guid, CType(v, Guid), Guid.Parse(v.ToString())).ToByteArray())
            Case Else
                Dim d = Math.Round(Convert.ToDecimal(v, Inv), Scale)
                Dim b = BigInteger.Parse(Math.Abs(d).ToString("F" & Scale, Inv).Replace(".", "")).ToByteArray(True)
                Array.Resize(b, Len - 1)
                w.Write(CByte(If(d < 0, 0, 1))) : w.Write(b)
        End Select
    End Sub
End Class

''' <summary>Packets and tokens.</summary>
Public Module Tds
    ' Cyrillic_General_CI_AS: the client encodes char/varchar parameters in code page 1251.
    Public ReadOnly Collation As Byte() = {&H19, &H4, &HD0, 0, 0}
    Public Const DoneMore = 1, DoneError = 2, DoneCount = &H10, DoneAttn = &H20
    Public Const CmdSelect = &HC1, CmdUpdate = &HC5

    ''' <summary>Reads one message (all its packets); Nothing at end of stream.</summary>
    Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte
        Do
            If Not Fill(s, h) Then Return Nothing
            Dim body(h(2) * 256 + h(3) - 9) As Byte
            If Not Fill(s, body) Then Return Nothing
            type = h(0) : ms.Write(body)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Function Fill(s As Stream, b As Byte()) As Boolean
        Try
            s.ReadExactly(b)
            Return True
        Catch ex As EndOfStreamException
            Return False
        End Try
    End Function

    ''' <summary>Sends a message split into packets of at most size bytes.</summary>
    Sub Send(s As Stream, type As Byte, data As Byte(), size As Integer)
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(size - 8, data.Length - pos), last = pos + n >= data.Length
            Dim p(n + 7) As Byte
            ' Every packet gets the fixed SPID 52 in bytes 4 and 5, whatever the session, while
            ' SQL Server writes the session's own SPID there; the packet id wraps at 256.
            p(0) = type : p(1) = CByte(If(last, 1, 0)) : p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And 255) : p(5) = 52 : p(6) = CByte(id And 255)
            Array.Copy(data, pos, p, 8, n)
            s.Write(p)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        s.Flush()
    End Sub

    Sub BVarChar(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>A token with a USHORT length before its body.</summary>
    Sub Token(w As BinaryWriter, code As Byte, body As Action(Of BinaryWriter))
        Dim ms As New MemoryStream
        body(New BinaryWriter(ms))
        w.Write(code) : w.Write(CUShort(ms.Length)) : w.Write(ms.ToArray())
    End Sub

    Sub EnvChange(w As BinaryWriter, type As Byte, value As Byte())
        Token(w, &HE3, Sub(b)
                           b.Write(type) : b.Write(CByte(value.Length \ If(type = 7, 1, 2))) : b.Write(value) : b.Write(CByte(0))
                       End Sub)
    End Sub

    Sub Done(w As BinaryWriter, token As Byte, status As Integer, cmd As Integer, count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(cmd)) : w.Write(count)
    End Sub

    Sub ErrorToken(w As BinaryWriter, number As Integer, cls As Byte, msg As String)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Token(w, &HAA, Sub(b)
                           b.Write(number) : b.Write(CByte(1)) : b.Write(cls)
                           b.Write(CUShort(msg.Length)) : b.Write(Encoding.Unicode.GetBytes(msg))
                           BVarChar(b, "127.0.0.1") : BVarChar(b, "") : b.Write(1)
                       End Sub)
    End Sub

    Sub LoginAck(w As BinaryWriter, version As Byte())
        Token(w, &HAD, Sub(b)
                           b.Write(CByte(1)) : b.Write(version) : BVarChar(b, "Microsoft SQL Server")
                           b.Write(New Byte() {12, 0, 7, &HD0})
                       End Sub)
    End Sub

    Sub ColMetadata(w As BinaryWriter, names As IList(Of String), types As IList(Of TType))
        w.Write(CByte(&H81)) : w.Write(CUShort(names.Count))
        For i = 0 To names.Count - 1
            w.Write(0) : w.Write(CUShort(9)) : types(i).Write(w) : BVarChar(w, names(i))
        Next
    End Sub

    Sub ReturnValue(w As BinaryWriter, ordinal As Integer, name As String, t As TType, v As Object)
        w.Write(CByte(&HAC)) : w.Write(CUShort(ordinal)) : BVarChar(w, name)
        w.Write(CByte(1)) : w.Write(0) : w.Write(CUShort(1)) : t.Write(w) : t.WriteValue(w, v)
    End Sub
End Module
