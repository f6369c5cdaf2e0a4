Option Strict Off
Option Explicit On
Module mEncrypt
	
	''' <summary>
	''' Maps each character of vText to a fixed three-character code and joins the codes in order,
	''' so output is three times the input length when every character has an entry, e.g. "ab" gives
	''' "coewer". A character with no entry in the chain (an accented letter, a tab, a line break)
	''' is copied through as one character, and fncDecrypt cannot undo that. No return type is
	''' declared, so the String result comes back typed as Object under Option Strict Off.
	''' </summary>
	Function fncEncrypt(ByVal vText As String)
        ' Starts at 0 and is raised before each read, so the first Mid call reads position 1.
        Dim i As Integer
        Dim vChar As String
        Dim vCharResult As String
		
		' Any runtime error jumps to PROC_ERR, and the function then returns its default value
		' instead of a partial result.
		On Error GoTo PROC_ERR
		
		' The test uses the value of i before the increment, so the last pass reads position
		' Len+1. Mid returns an empty string there and nothing is added. For "ab" the passes read
		' positions 1, 2 and 3, then i = 3 ends the loop. An empty vText makes one pass that reads
		' position 1 and returns an empty string.
		Do While i <= Len(vText)
			i = i + 1
			' Takes one character; Mid is 1-based and returns an empty string past the end instead
			' of raising an error.
			vChar = Mid(vText, i, 1)
			'''''''''''''''''''''''''''''''''''''''''''''
			'check lower
			If vChar = "a" Then
				vChar = "coe"
			ElseIf vChar = "b" Then 
				vChar = "wer"
			ElseIf vChar = "c" Then 
				vChar = "ibq"
			ElseIf vChar = "d" Then 
				vChar = "am7"
			ElseIf vChar = "e" Then 
				vChar = "pm1"
			ElseIf vChar = "f" Then 
				vChar = "mop"
			ElseIf vChar = "g" Then 
				vChar = "9v4"
			ElseIf vChar = "h" Then 
				vChar = "qu6"
			ElseIf vChar = "i" Then 
				vChar = "zxc"
			ElseIf vChar = "j" Then 
				vChar = "4mp"
			ElseIf vChar = "k" Then 
				vChar = "f88"
			ElseIf vChar = "l" Then 
				vChar = "qe2"
			ElseIf vChar = "m" Then 
				vChar = "vbn"
			ElseIf vChar = "n" Then 
				vChar = "qwt"
			ElseIf vChar = "o" Then 
				vChar = "pl5"
			ElseIf vChar = "p" Then 
				vChar = "13s"
			ElseIf vChar = "q" Then 
				vChar = "c%l"
			ElseIf vChar = "r" Then 
				vChar = "w$w"
			ElseIf vChar = "s" Then 
				vChar = "6a@"
			ElseIf vChar = "t" Then 
				vChar = "!2&"
			ElseIf vChar = "u" Then 
				vChar = "(=c"
			ElseIf vChar = "v" Then 
				vChar = "wvf"
			ElseIf vChar = "w" Then 
				vChar = "dp0"
			ElseIf vChar = "x" Then 
				vChar = "w$-"
			ElseIf vChar = "y" Then 
				vChar = "vn&"
			ElseIf vChar = "z" Then 
				vChar = "c*4"
				'''''''''''''''''''''''''''''''''''''''''''''
				'check numbers
			ElseIf vChar = "1" Then 
				' Digits get their own codes in the same three-character width as the letters.
				vChar = "aq@"
			ElseIf vChar = "2" Then 
				vChar = "902"
			ElseIf vChar = "3" Then 
				vChar = "2.&"
			ElseIf vChar = "4" Then 
				vChar = "/w!"
			ElseIf vChar = "5" Then 
				vChar = "|pq"
			ElseIf vChar = "6" Then 
				vChar = "ml|"
			ElseIf vChar = "7" Then 
				vChar = "t'?"
			ElseIf vChar = "8" Then 
				vChar = ">^s"
			ElseIf vChar = "9" Then 
				vChar = "<s^"
			ElseIf vChar = "0" Then 
				vChar = ";&c"
				'''''''''''''''''''''''''''''''''''''''''''''
				'check uppercase
			ElseIf vChar = "A" Then 
				vChar = "$)c"
			ElseIf vChar = "B" Then 
				vChar = "-gt"
			ElseIf vChar = "C" Then 
				vChar = "|p*"
			ElseIf vChar = "D" Then 
				' A doubled quote inside a literal stands for one quote character, so this code is
				' still three characters long, the same as the entry in fncDecrypt.
				vChar = "1""r"
			ElseIf vChar = "E" Then 
				vChar = "c>:"
			ElseIf vChar = "F" Then 
				vChar = "@+x"
			ElseIf vChar = "G" Then 
				vChar = "v^a"
			ElseIf vChar = "H" Then 
				vChar = "]eE"
			ElseIf vChar = "I" Then 
				vChar = "aP0"
			ElseIf vChar = "J" Then 
				vChar = "{=1"
			ElseIf vChar = "K" Then 
				vChar = "cWv"
			ElseIf vChar = "L" Then 
				vChar = "cDc"
			ElseIf vChar = "M" Then 
				vChar = "*,!"
			ElseIf vChar = "N" Then 
				' The closing """" adds one quote character to "fW", which keeps the code at three
				' characters.
				vChar = "fW"""
			ElseIf vChar = "O" Then 
				vChar = ".?T"
			ElseIf vChar = "P" Then 
				vChar = "%<8"
			ElseIf vChar = "Q" Then 
				vChar = "@:a"
			ElseIf vChar = "R" Then 
				vChar = "&c$"
			ElseIf vChar = "S" Then 
				vChar = "WnY"
			ElseIf vChar = "T" Then 
				vChar = "{Sh"
			ElseIf vChar = "U" Then 
				vChar = "_%M"
			ElseIf vChar = "V" Then 
				vChar = "}'$"
			ElseIf vChar = "W" Then 
				vChar = "QlU"
			ElseIf vChar = "X" Then 
				vChar = "Im^"
			ElseIf vChar = "Y" Then 
				vChar = "l|P"
			ElseIf vChar = "Z" Then 
				vChar = ".>#"
				'''''''''''''''''''''''''''''''''''''
				'check symbols
			ElseIf vChar = "!" Then 
				' Backslash is not an escape character in VB, so this literal is a backslash, a
				' quote and a closing bracket: three characters.
				vChar = "\""]"
			ElseIf vChar = "@" Then 
				vChar = "cY,"
			ElseIf vChar = "#" Then 
				vChar = "x%B"
			ElseIf vChar = "$" Then 
				vChar = "a*v"
			ElseIf vChar = "%" Then 
				vChar = "'&T"
			ElseIf vChar = "^" Then 
				vChar = ";%R"
			ElseIf vChar = "&" Then 
				vChar = "eG_"
			ElseIf vChar = "*" Then 
				vChar = "Z/e"
			ElseIf vChar = "(" Then 
				vChar = "rG\"
			ElseIf vChar = ")" Then 
				vChar = "]*F"
			ElseIf vChar = "_" Then 
				vChar = "@B*"
			ElseIf vChar = "-" Then 
				vChar = "+Hc"
			ElseIf vChar = "=" Then 
				vChar = "&|D"
			ElseIf vChar = "+" Then 
				vChar = "(:#"
			ElseIf vChar = "[" Then 
				vChar = "SlW"
			ElseIf vChar = "]" Then 
				vChar = "'QB"
			ElseIf vChar = "{" Then 
				vChar = "{D>"
			ElseIf vChar = "}" Then 
				vChar = "+c%"
			ElseIf vChar = ":" Then 
				vChar = "(s:"
			ElseIf vChar = ";" Then 
				vChar = "^a("
			ElseIf vChar = Chr(39) Then 
				vChar = "16."
			ElseIf vChar = Chr(34) Then 
				vChar = "s.*"
			ElseIf vChar = "," Then 
				vChar = "&?W"
			ElseIf vChar = "." Then 
				vChar = "GPQ"
			ElseIf vChar = "<" Then 
				vChar = "SK*"
			ElseIf vChar = ">" Then 
				vChar = "RL^"
			ElseIf vChar = "/" Then 
				vChar = "40C"
			ElseIf vChar = "?" Then 
				vChar = "?#9"
			ElseIf vChar = "\" Then 
				vChar = "_?/"
			ElseIf vChar = "|" Then 
				vChar = "(_@"
			ElseIf vChar = " " Then 
				vChar = "=#B"
			End If
			' Appending to Nothing on the first pass works because VB string concatenation treats
			' Nothing as an empty string.
			vCharResult = vCharResult & vChar
		Loop
		
		fncEncrypt = vCharResult
		Exit Function
		
PROC_ERR: 
        ' Passes the error details and a context label to the shared handler; the label here
        ' differs from the one fncDecrypt passes.
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Encrypt.Main")
		Exit Function
	End Function
	
	''' <summary>
	''' Reverses fncEncrypt by reading vText in fixed three-character blocks and looking each block
	''' up in the reverse table. The block position only stays aligned if every input character was
	''' in the encryption table, because a character that passed through unchanged takes one slot,
	''' not three.
	''' </summary>
	Public Function fncDecrypt(ByVal vText As String) As String
        Dim i As Integer
		Dim vChar As String
		Dim vCharResult As String
		
		On Error GoTo PROC_ERR
		
		' Sets i to 1 (from its default 0) so that the first block starts at the first character.
		i = i + 1
		' An empty vText skips the loop and returns Nothing, which VB callers see as an empty
		' string.
		Do While i <= Len(vText)
			' Takes up to three characters. A trailing block of one or two characters matches no
			' entry and is appended unchanged.
			vChar = Mid(vText, i, 3)
			
			'''''''''''''''''''''''''''''''''''''''''''''
			'check lower
			If vChar = "coe" Then 
				vChar = "a"
			ElseIf vChar = "wer" Then 
				vChar = "b"
			ElseIf vChar = "ibq" Then 
				vChar = "c"
			ElseIf vChar = "am7" Then 
				vChar = "d"
			ElseIf vChar = "pm1" Then 
				vChar = "e"
			ElseIf vChar = "mop" Then 
				vChar = "f"
			ElseIf vChar = "9v4" Then 
				vChar = "g"
			ElseIf vChar = "qu6" Then 
				vChar = "h"
			ElseIf vChar = "zxc" Then 
				vChar = "i"
			ElseIf vChar = "4mp" Then 
				vChar = "j"
			ElseIf vChar = "f88" Then 
				vChar = "k"
			ElseIf vChar = "qe2" Then 
				vChar = "l"
			ElseIf vChar = "vbn" Then 
				vChar = "m"
			ElseIf vChar = "qwt" Then 
				vChar = "n"
			ElseIf vChar = "pl5" Then 
				vChar = "o"
			ElseIf vChar = "13s" Then 
				vChar = "p"
			ElseIf vChar = "c%l" Then 
				vChar = "q"
			ElseIf vChar = "w$w" Then 
				vChar = "r"
			ElseIf vChar = "6a@" Then 
				vChar = "s"
			ElseIf vChar = "!2&" Then 
				vChar = "t"
			ElseIf vChar = "(=c" Then 
				vChar = "u"
			ElseIf vChar = "wvf" Then 
				vChar = "v"
			ElseIf vChar = "dp0" Then 
				vChar = "w"
			ElseIf vChar = "w$-" Then 
				vChar = "x"
			ElseIf vChar = "vn&" Then 
				vChar = "y"
			ElseIf vChar = "c*4" Then 
				vChar = "z"
				'''''''''''''''''''''''''''''''''''''''''''''
				'check numbers
			ElseIf vChar = "aq@" Then 
				vChar = "1"
			ElseIf vChar = "902" Then 
				vChar = "2"
			ElseIf vChar = "2.&" Then 
				vChar = "3"
			ElseIf vChar = "/w!" Then 
				vChar = "4"
			ElseIf vChar = "|pq" Then 
				vChar = "5"
			ElseIf vChar = "ml|" Then 
				vChar = "6"
			ElseIf vChar = "t'?" Then 
				vChar = "7"
			ElseIf vChar = ">^s" Then 
				vChar = "8"
			ElseIf vChar = "<s^" Then 
				vChar = "9"
			ElseIf vChar = ";&c" Then 
				vChar = "0"
				'''''''''''''''''''''''''''''''''''''''''''''
				'check uppercase
			ElseIf vChar = "$)c" Then 
				vChar = "A"
			ElseIf vChar = "-gt" Then 
				vChar = "B"
			ElseIf vChar = "|p*" Then 
				vChar = "C"
			ElseIf vChar = "1""r" Then 
				vChar = "D"
			ElseIf vChar = "c>:" Then 
				vChar = "E"
			ElseIf vChar = "@+x" Then 
				vChar = "F"
			ElseIf vChar = "v^a" Then 
				vChar = "G"
			ElseIf vChar = "]eE" Then 
				vChar = "H"
			ElseIf vChar = "aP0" Then 
				vChar = "I"
			ElseIf vChar = "{=1" Then 
				vChar = "J"
			ElseIf vChar = "cWv" Then 
				vChar = "K"
			ElseIf vChar = "cDc" Then 
				vChar = "L"
			ElseIf vChar = "*,!" Then 
				vChar = "M"
			ElseIf vChar = "fW""" Then 
				vChar = "N"
			ElseIf vChar = ".?T" Then 
				vChar = "O"
			ElseIf vChar = "%<8" Then 
				vChar = "P"
			ElseIf vChar = "@:a" Then 
				vChar = "Q"
			ElseIf vChar = "&c$" Then 
				vChar = "R"
			ElseIf vChar = "WnY" Then 
				vChar = "S"
			ElseIf vChar = "{Sh" Then 
				vChar = "T"
			ElseIf vChar = "_%M" Then 
				vChar = "U"
			ElseIf vChar = "}'$" Then 
				vChar = "V"
			ElseIf vChar = "QlU" Then 
				vChar = "W"
			ElseIf vChar = "Im^" Then 
				vChar = "X"
			ElseIf vChar = "l|P" Then 
				vChar = "Y"
			ElseIf vChar = ".>#" Then 
				vChar = "Z"
				'''''''''''''''''''''''''''''''''''''
				'check symbols
			ElseIf vChar = "\""]" Then 
				vChar = "!"
			ElseIf vChar = "cY," Then 
				vChar = "@"
			ElseIf vChar = "x%B" Then 
				vChar = "#"
			ElseIf vChar = "a*v" Then 
				vChar = "$"
			ElseIf vChar = "'&T" Then 
				vChar = "%"
			ElseIf vChar = ";%R" Then 
				vChar = "^"
			ElseIf vChar = "eG_" Then 
				vChar = "&"
			ElseIf vChar = "Z/e" Then 
				vChar = "*"
			ElseIf vChar = "rG\" Then 
				vChar = "("
			ElseIf vChar = "]*F" Then 
				vChar = ")"
			ElseIf vChar = "@B*" Then 
				vChar = "_"
			ElseIf vChar = "+Hc" Then 
				vChar = "-"
			ElseIf vChar = "&|D" Then 
				vChar = "="
			ElseIf vChar = "(:#" Then 
				vChar = "+"
			ElseIf vChar = "SlW" Then 
				vChar = "["
			ElseIf vChar = "'QB" Then 
				vChar = "]"
			ElseIf vChar = "{D>" Then 
				vChar = "{"
			ElseIf vChar = "+c%" Then 
				vChar = "}"
			ElseIf vChar = "(s:" Then 
				vChar = ":"
			ElseIf vChar = "^a(" Then 
				vChar = ";"
			ElseIf vChar = "16." Then 
				vChar = "'"
			ElseIf vChar = "s.*" Then 
				vChar = """"
			ElseIf vChar = "&?W" Then 
				vChar = ","
			ElseIf vChar = "GPQ" Then 
				vChar = "."
			ElseIf vChar = "SK*" Then 
				vChar = "<"
			ElseIf vChar = "RL^" Then 
				vChar = ">"
			ElseIf vChar = "40C" Then 
				vChar = "/"
			ElseIf vChar = "?#9" Then 
				vChar = "?"
			ElseIf vChar = "_?/" Then 
				vChar = "\"
			ElseIf vChar = "(_@" Then 
				vChar = "|"
			ElseIf vChar = "=#B" Then 
				vChar = " "
			End If

            ' A block with no match is appended as its original three characters, so unknown input
            ' passes through instead of raising an error.
            vCharResult = vCharResult & vChar
            ' Moves to the next block, e.g. "coewer" is read at positions 1 and 4, giving "a" then
            ' "b", and i = 7 ends the loop because 7 > 6.
            i = i + 3
        Loop

        fncDecrypt = vCharResult
        Exit Function

PROC_ERR:
        ' Reports the error with this function's name as context. vCharResult is thrown away, so
        ' the caller gets Nothing, not the text decoded so far.
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fncDecrypt")
        Exit Function
    End Function
End Module
