''' <summary>
''' Deflate format constants
''' </summary>
Friend Module DeflateConstants2

#Region " Deflate Constants "

  ' The maximum number of bits in a Huffman code.
  Friend ReadOnly [MaxCodeBits] As Integer = 15

  ''' <summary>
  ''' The counts follow RFC 1951: 19 code-length codes and 30 distance codes.
  ''' </summary>
  Friend ReadOnly [BitLengthCodeCount] As Integer = 19

  Friend ReadOnly [DistanceCodeCount] As Integer = 30

  Friend ReadOnly [LiteralCount] As Integer = 256

  Friend ReadOnly [LengthCodeCount] As Integer = 29

	''' <summary>
	''' 256 literals, 1 end-of-block code and 29 length codes give 286.
	''' </summary>
	Friend ReadOnly [LiteralLengthCodeCount] As Integer = DeflateConstants2.[LiteralCount] + 1 + DeflateConstants2.[LengthCodeCount]

  Friend ReadOnly [MaxBitLengthCodeBits] As Integer = 7

  ''' <summary>
  ''' Code 16 repeats the previous length 3 to 6 times. Code 17 repeats zero 3 to 10 times, and code
  ''' 18 repeats zero 11 to 138 times.
  ''' </summary>
  Friend ReadOnly [RepeatPrevious] As Integer = 16

  Friend ReadOnly [RepeatZeroShort] As Integer = 17

  Friend ReadOnly [RepeatZeroLong] As Integer = 18

#End Region ' Deflate Constants 

End Module
