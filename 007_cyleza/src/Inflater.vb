' Decompresses a bit-packed stream of Huffman-coded blocks into a destination stream. Decompress
' pulls chunks from an InflateReader, whose Read alternates between reading a block header and
' decoding that block's data until the block flagged as last has been drained. Bits come from
' BitInput, and every output byte is also appended to a SlidingWindow so length/distance pairs can
' copy earlier output. A back-reference or raw block that does not fit the caller's buffer is kept
' in the reader's fields and finished on the next Read, so one match may span several calls.
Imports System.IO

Friend NotInheritable Class Inflater

    ''' <summary>
    ''' Copies everything the reader yields into destination in chunks of up to 81920 bytes,
    ''' stopping on the first Read that returns zero; neither stream is closed or rewound here.
    ''' </summary>
    Public Shared Sub Decompress(ByVal source As Stream, ByVal destination As Stream)
        Dim buffer(81919) As Byte
        Dim reader As New InflateReader(source)
        Do
            Dim count As Integer = reader.Read(buffer, 0, buffer.Length)
            If count <= 0 Then
                Exit Do
            End If
            destination.Write(buffer, 0, count)
        Loop
    End Sub

    ''' <summary>
    ''' Streaming decoder state: blockType is -1 between blocks, and the fields below carry a partly
    ''' emitted block or match across Read calls.
    ''' </summary>
    Public NotInheritable Class InflateReader
        Private bitInput As BitInput
        Private tables As cl
        Private isLastBlock As Boolean
        ''' <summary>
        ''' Bytes still to copy verbatim from the current type 9 block.
        ''' </summary>
        Private storedRemaining As Integer
        Private blockStartBit As Long
        Private blockEndBit As Long
        Private endOfStream As Boolean
        ''' <summary>
        ''' Bytes of the current match not yet written because the caller's buffer filled;
        ''' copyDistance is that match's distance.
        ''' </summary>
        Private copyRemaining As Integer
        ''' <summary>
        ''' True once end symbol 256 has been decoded, and also set for type 9 blocks so the Huffman
        ''' path in ReadBlockData is skipped.
        ''' </summary>
        Private blockDone As Boolean
        ''' <summary>
        ''' History of recent output, the source for back-references.
        ''' </summary>
        Private window As New SlidingWindow(32769)
        Private blockType As Integer = -1
        Private copyDistance As Integer = -1

        Public Sub New(ByVal source As Stream)
            bitInput = New BitInput(source)
        End Sub

        ''' <summary>
        ''' Fills up to count bytes and returns how many were written; zero means end of stream or a
        ''' zero request. When ReadBlockData yields nothing the block is finished, so blockType is
        ''' reset and the next pass reads the following header.
        ''' </summary>
        Public Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            If count = 0 OrElse endOfStream Then
                Return 0
            End If
            Dim total As Integer = 0
            Do While total < count
                ' endOfStream becomes True only when ReadBlockHeader refuses because the previous
                ' header carried the last-block bit; after that every Read returns 0.
                Do While blockType < 0 AndAlso Not endOfStream
                    endOfStream = Not ReadBlockHeader()
                Loop
                If endOfStream Then
                    Exit Do
                End If
                Dim produced As Integer = ReadBlockData(buffer, offset + total, count - total)
                If produced > 0 Then
                    total += produced
                Else
                    blockType = -1
                End If
            Loop
            Return total
        End Function

        ''' <summary>
        ''' Reads one block header and prepares state for ReadBlockData, returning False only after
        ''' the block marked last has been consumed. The header is one last-block bit followed by a
        ''' 4-bit type; a type other than 9, 10 or 11 leaves tables and counters unchanged.
        ''' </summary>
        Private Function ReadBlockHeader() As Boolean
            If isLastBlock Then
                Return False
            End If
            blockStartBit = bitInput.Position
            isLastBlock = bitInput.ReadBits(1) > 0
            blockType = bitInput.ReadBits(4)
            If blockType = 9 Then
                bitInput.AlignToByte()
                ' Type 9 blocks start on a byte boundary, and their 16-bit length is stored XORed
                ' with 7960, so a stored field equal to 7960 gives a zero-length block.
                Dim storedLength As Integer = bitInput.ReadBits(16) Xor 7960
                storedRemaining = storedLength
                tables = Nothing
                blockDone = True
            ElseIf blockType = 11 Then
                storedRemaining = 0
                tables = cf.dkf
                blockDone = False
            ElseIf blockType = 10 Then
                Dim literalCodes As HuffmanEntry() = Nothing
                Dim distanceCodes As HuffmanEntry() = Nothing
                ReadDynamicCodes(bitInput, literalCodes, distanceCodes)
                storedRemaining = 0
                ' Dynamic blocks carry their own literal and distance code lengths, read here
                ' before any data.
                tables = cf.dkp(literalCodes, distanceCodes)
                blockDone = False
            End If
            blockEndBit = bitInput.Position
            Return True
        End Function

        ''' <summary>
        ''' Writes decoded bytes at offset and returns how many; a return of zero tells Read the
        ''' block is exhausted. Type 9 copies raw bytes straight from the input, while other types
        ''' first finish any pending match, then decode symbols until the end symbol or until count
        ''' is used up.
        ''' </summary>
        Private Function ReadBlockData(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim distance As Integer
            Dim start As Integer = offset
            If blockType = 9 Then
                If storedRemaining > 0 Then
                    Dim chunk As Integer = Math.Min(count, storedRemaining)
                    bitInput.ReadBytes(buffer, offset, chunk)
                    window.AddRange(buffer, offset, chunk)
                    storedRemaining -= chunk
                    count -= chunk
                    offset += chunk
                End If
            ElseIf Not blockDone Then
                ' A match cut short by the previous call is completed first, before any new symbol
                ' is read.
                If copyRemaining > 0 Then
                    CopyMatch(buffer, offset, count)
                End If
                If count > 0 Then
                    Do
                        Dim symbol As Integer = DecodeSymbol(bitInput, tables.dlq)
                        ' Once blockDone is set, later calls return zero without reading more
                        ' bits.
                        blockDone = symbol = 256
                        If blockDone Then
                            Exit Do
                        End If
                        ' Symbols 0-255 are literal bytes, written both to the output and to the
                        ' window.
                        If symbol < 256 Then
                            buffer(offset) = CByte(symbol And &HFF)
                            offset += 1
                            window.Add(CByte(symbol And &HFF))
                            count -= 1
                        ElseIf symbol <= 285 Then
                            ' Symbols 257-285 start a match: the length comes from the symbol plus
                            ' extra bits, then the distance from the distance tree.
                            Dim length As Integer = DecodeLength(bitInput, symbol)
                            distance = DecodeDistance(bitInput, tables.dlr)
                            copyDistance = distance
                            copyRemaining = length
                            CopyMatch(buffer, offset, count)
                        End If
                    Loop While count > 0
                End If
            End If
            blockEndBit = bitInput.Position
            Return offset - start
        End Function

        ''' <summary>
        ''' Copies up to count bytes of the pending match, advancing offset and count for the
        ''' caller, and leaves the rest in copyRemaining. Only min(length, copyDistance) bytes are
        ''' fetched because a match longer than its distance repeats its own output. For example,
        ''' distance 3 and length 8 fetches 3 bytes, copies them twice for 6 bytes, then copies 2
        ''' more, with each copy also added to the window.
        ''' </summary>
        Private Sub CopyMatch(ByVal buffer As Byte(), ByRef offset As Integer, ByRef count As Integer)
            Dim length As Integer = Math.Min(copyRemaining, count)
            Dim source As Byte() = window.GetBytes(copyDistance, Math.Min(length, copyDistance))
            count -= length
            copyRemaining -= length
            Do While length > source.Length
                Array.Copy(source, 0, buffer, offset, source.Length)
                offset += source.Length
                length -= source.Length
                window.AddRange(source, 0, source.Length)
            Loop
            Array.Copy(source, 0, buffer, offset, length)
            offset += length
            window.AddRange(source, 0, length)
        End Sub

        ''' <summary>
        ''' Decodes and discards count bytes in steps of up to 1024; returns True if all were
        ''' skipped, or False if the stream ended first.
        ''' </summary>
        Public Function Skip(ByVal count As Integer) As Boolean
            Dim buffer(1023) As Byte
            Do While count > 0
                Dim produced As Integer = Read(buffer, 0, Math.Min(1024, count))
                If produced <= 0 Then
                    Exit Do
                End If
                count -= produced
            Loop
            Return count <= 0
        End Function

        ''' <summary>
        ''' Decodes and discards the rest of the stream until Read returns zero.
        ''' </summary>
        Public Sub SkipToEnd()
            Dim buffer(1023) As Byte
            Do
            Loop While Read(buffer, 0, 1024) > 0
        End Sub

        ''' <summary>
        ''' Walks the tree one bit at a time, taking dlp on a 1 bit and dlo on a 0 bit, until it
        ''' reaches a node with dlm set, then returns that node's dln.
        ''' </summary>
        Private Shared Function DecodeSymbol(ByVal bits As BitInput, ByVal node As ck) As Integer
            Do While node IsNot Nothing AndAlso Not node.dlm
                If bits.ReadBits(1) > 0 Then
                    node = node.dlp
                Else
                    node = node.dlo
                End If
            Loop
            Return node.dln
        End Function

        Private Shared Function DecodeLength(ByVal bits As BitInput, ByVal symbol As Integer) As Integer
            Dim baseLength As Integer
            Dim extraBits As Integer
            cf.dks(symbol, baseLength, extraBits)
            If extraBits > 0 Then
                Return baseLength + bits.ReadBits(extraBits)
            End If
            Return baseLength
        End Function

        Private Shared Function DecodeDistance(ByVal bits As BitInput, ByVal tree As ck) As Integer
            Dim code As Integer = DecodeSymbol(bits, tree)
            Dim baseDistance As Integer = cf.dkj(code)
            Dim extraBits As Integer = cf.dkk(code)
            If extraBits > 0 Then
                Dim extra As Integer = bits.ReadBits(extraBits)
                Return baseDistance + extra
            End If
            Return baseDistance
        End Function

        ''' <summary>
        ''' Reads a dynamic block's header: 257-288 literal/length codes, 1-32 distance codes, and
        ''' 4-19 code-length code lengths of 3 bits each, placed at the positions listed in order.
        ''' Both length sets are decoded as one run, so repeats may cross from literal into distance
        ''' lengths, and are then split into two HuffmanEntry arrays.
        ''' </summary>
        Private Sub ReadDynamicCodes(ByVal bits As BitInput, ByRef literalCodes As HuffmanEntry(), ByRef distanceCodes As HuffmanEntry())
            Dim literalCount As Integer = bits.ReadBits(5) + 257
            Dim distanceCount As Integer = bits.ReadBits(5) + 1
            Dim codeLengthCount As Integer = bits.ReadBits(4) + 4
            Dim order As Integer() = cf.dkg
            Dim codeLengthLengths(18) As Integer
            For i As Integer = 0 To codeLengthCount - 1
                ' Entries not named in the first codeLengthCount positions of order stay 0.
                codeLengthLengths(order(i)) = bits.ReadBits(3)
            Next
            Dim codeLengthTree As ck = cf.dkq(cf.dkn(codeLengthLengths))
            Dim lengths As Integer() = ReadCodeLengths(bits, codeLengthTree, literalCount + distanceCount)
            literalCodes = New HuffmanEntry(literalCount - 1) {}
            For i As Integer = 0 To literalCount - 1
                literalCodes(i).Length = lengths(i)
            Next
            cf.dko(literalCodes)
            distanceCodes = New HuffmanEntry(distanceCount - 1) {}
            For i As Integer = 0 To distanceCount - 1
                distanceCodes(i).Length = lengths(i + literalCount)
            Next
            cf.dko(distanceCodes)
        End Sub

        ''' <summary>
        ''' Decodes count code lengths with the code-length tree: symbols 0-15 are lengths
        ''' themselves, and 16-18 are run codes. The trailing index += 1 counts the current symbol,
        ''' which is why each run adds its size minus one.
        ''' </summary>
        Private Shared Function ReadCodeLengths(ByVal bits As BitInput, ByVal tree As ck, ByVal count As Integer) As Integer()
            Dim lengths(count - 1) As Integer
            Dim index As Integer = 0
            Do While index < count
                Dim symbol As Integer = DecodeSymbol(bits, tree)
                If symbol < 16 Then
                    lengths(index) = symbol
                ElseIf symbol = 16 Then
                    Dim repeat As Integer = bits.ReadBits(2) + 3
                    For i As Integer = 0 To repeat - 1
                        lengths(index + i) = lengths(index - 1)
                    Next
                    index += repeat - 1
                ElseIf symbol = 17 Then
                    Dim zeros As Integer = bits.ReadBits(3) + 3
                    index += zeros - 1
                ElseIf symbol = 18 Then
                    Dim zeros As Integer = bits.ReadBits(7) + 11
                    index += zeros - 1
                End If
                index += 1
            Loop
            Return lengths
        End Function
    End Class

    ''' <summary>
    ''' Reads bits least-significant first from a byte stream, loading only the bytes the current
    ''' request needs.
    ''' </summary>
    Private NotInheritable Class BitInput
        Private bitBuffer As UInteger
        Private bitOffset As Integer
        Private bitCount As Integer
        Private source As Stream
        ''' <summary>
        ''' Running count of bits consumed, including bits dropped by AlignToByte and bytes read by
        ''' ReadBytes.
        ''' </summary>
        Friend Position As Long

        Friend Sub New(ByVal input As Stream)
            source = input
        End Sub

        ''' <summary>
        ''' Tops up bitBuffer a byte at a time until count unread bits exist, then masks them out.
        ''' Starting empty, ReadBits(5) loads one byte (bitCount 8) and leaves bitOffset 5.
        ''' ReadBits(4) then lacks 1 bit, so it loads a second byte at bit 8 and returns bits 5-8.
        ''' Because bitOffset 9 is at least 8, the buffer then shifts right by 9, leaving bitCount 7
        ''' and bitOffset 0.
        ''' </summary>
        Friend Function ReadBits(ByVal count As Integer) As Integer
            Position += count
            Dim needed As Integer = count - (bitCount - bitOffset)
            Do While needed > 0
                bitBuffer = bitBuffer Or (CUInt(source.ReadByte()) << bitCount)
                bitCount += 8
                needed -= 8
            Loop
            Dim value As Integer = CInt((bitBuffer >> bitOffset) And CUInt((1 << count) - 1))
            bitOffset += count
            ' All buffered bits are used, so reset and let the next byte land at bit 0.
            If bitCount = bitOffset Then
                bitOffset = 0
                bitCount = 0
                bitBuffer = 0UI
                Return value
            End If
            If bitOffset >= 8 Then
                bitBuffer >>= bitOffset
                bitCount -= bitOffset
                bitOffset = 0
            End If
            Return value
        End Function

        ''' <summary>
        ''' Drops the unread bits of the current byte and counts them in Position, so the next read
        ''' starts on a byte boundary. There are fewer than 8 such bits, because ReadBits never
        ''' loads more bytes than it needs.
        ''' </summary>
        Friend Sub AlignToByte()
            If bitCount <> bitOffset Then
                Position += bitCount - bitOffset
            End If
            bitOffset = 0
            bitCount = 0
            bitBuffer = 0UI
        End Sub

        ''' <summary>
        ''' Reads whole bytes straight from the source, bypassing bitBuffer, so it must follow
        ''' AlignToByte. It stops quietly if the source ends early and counts only the bytes
        ''' actually received.
        ''' </summary>
        Friend Sub ReadBytes(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            Dim received As Integer = 0
            Do While received < count
                Dim n As Integer = source.Read(buffer, offset + received, count - received)
                If n <= 0 Then
                    Exit Do
                End If
                received += n
            Loop
            Position += received << 3
        End Sub
    End Class

    ''' <summary>
    ''' Circular history buffer: position is the next write slot, and the byte d back sits at
    ''' position - d, wrapping past the start to the end of data.
    ''' </summary>
    Private NotInheritable Class SlidingWindow
        Private data As Byte()
        Private position As Integer
        Friend Size As Integer
        Friend TotalBytes As Long

        Friend Sub New(ByVal capacity As Integer)
            Size = capacity
            data = New Byte(capacity - 1) {}
        End Sub

        Friend Sub Add(ByVal value As Byte)
            data(position) = value
            position += 1
            If position >= Size Then
                position = 0
            End If
            TotalBytes += 1
        End Sub

        ''' <summary>
        ''' Appends count bytes, splitting the copy when it wraps. For example, Size 10, position 8
        ''' and count 5 writes 2 bytes at slots 8-9 and 3 at slots 0-2, leaving position 3.
        ''' </summary>
        Friend Sub AddRange(ByVal bytes As Byte(), ByVal offset As Integer, ByVal count As Integer)
            TotalBytes += count
            If count < Size Then
                If position + count > Size Then
                    Dim firstPart As Integer = Size - position
                    Dim secondPart As Integer = position + count - Size
                    Array.Copy(bytes, offset, data, position, firstPart)
                    Array.Copy(bytes, offset + firstPart, data, 0, secondPart)
                    position = secondPart
                    Return
                End If
                Array.Copy(bytes, offset, data, position, count)
                position += count
                If position = Size Then
                    position = 0
                End If
            Else
                ' A range at least as long as the window keeps only its last Size bytes, which
                ' then fill data from slot 0.
                Array.Copy(bytes, offset + count - Size, data, 0, Size)
                position = 0
            End If
        End Sub

        ''' <summary>
        ''' Returns length bytes starting distance back from position; callers keep length at most
        ''' distance, and distance must not exceed Size. For example, Size 10, position 3, distance
        ''' 5 and length 4 gives wrapped 2, so slots 8-9 are taken and then slots 0-1.
        ''' </summary>
        Friend Function GetBytes(ByVal distance As Integer, ByVal length As Integer) As Byte()
            Dim result As Byte() = New Byte(length - 1) {}
            If position < distance Then
                Dim wrapped As Integer = distance - position
                If wrapped >= length Then
                    Array.Copy(data, Size - wrapped, result, 0, length)
                Else
                    Array.Copy(data, Size - wrapped, result, 0, wrapped)
                    Array.Copy(data, 0, result, wrapped, length - wrapped)
                End If
            Else
                Array.Copy(data, position - distance, result, 0, length)
            End If
            Return result
        End Function
    End Class
End Class
