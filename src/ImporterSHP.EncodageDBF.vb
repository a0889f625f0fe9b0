' Decodes the raw bytes of one DBF column into a String, choosing the .NET text encoding from a
' name supplied by the caller. That name may be an encoding web name, a code page number written
' as text, or an upper-case display name, and each branch of the Select Case folds its aliases
' onto one canonical name. The branch writes that name into EncodageDBF before decoding, so after
' a call the field holds the name of the encoding last used, and every later call overwrites it.
' The code-pages provider is registered on each call, before the lookup, so that GetEncoding can
' find DOS, Windows, Mac and EBCDIC pages that the runtime does not build in.
Imports System.Text
Imports System.Text.Encoding

Partial Friend Module ImporterSHP

    '''<summary>Encode la chaîne récupéré dans la base de données.</summary>
    '''<param name="Encodage">Encodage des données en entrée utilisé par la base DBF.</param>
    '''<param name="octets">Octets de la colonne de la base.</param>
    Public Function EncoderDBF(ByVal Encodage As String, ByVal octets As Byte()) As Object
        'Ajout de la gestion de l'encodage supplémentaire
        RegisterProvider(CodePagesEncodingProvider.Instance)
        ' The provider registration just above must come before this lookup: without it,
        ' GetEncoding throws for pages such as IBM437 or windows-1252 on .NET Core and later,
        ' where they are not built in. Select Case on strings follows Option Compare, which is
        ' binary unless set otherwise, so labels match exactly and case-sensitively. Code page
        ' numbers also match as text: "850" takes the IBM850 branch, while "0850" or " 850" fall
        ' to Case Else. Branches are tried from top to bottom and the first match wins.
        Select Case Encodage
            ' These three labels share the only branch that decodes without looking an encoding up
            ' by name; the bytes go through Default as it stands.
            Case "DEFAULT", "", "00000"
                ' Stores the body name of Default instead of the word "DEFAULT", so EncodageDBF
                ' names a real encoding. Default depends on the runtime (the system ANSI code page
                ' on .NET Framework, UTF-8 on .NET Core and later), so the same bytes can decode
                ' differently from one platform to another.
                EncodageDBF = [Default].BodyName
                ' Decodes with Default directly rather than looking up the stored body name a
                ' second time.
                Return [Default].GetString(octets)
            ' Plain ASCII covers only bytes 00 to 7F. With the default replacement fallback, bytes
            ' from 80 upward decode to "?", so accented letters in the column are lost silently
            ' rather than raising an error.
            Case "ASCII"
                ' Like every named branch below, this one stores the canonical name first and then
                ' looks the encoding up from that same field, so what EncodageDBF reports is the
                ' name that decoded the bytes.
                EncodageDBF = "ASCII"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' BIGENDIANUNICODE is not a name that GetEncoding knows: the set is stored under its
            ' registered name, as in the 1201 branch.
            Case "BIGENDIANUNICODE"
                EncodageDBF = "UNICODEFFFE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' UNICODE is UTF-16 little-endian, two bytes per character: 41 00 42 00 decodes to
            ' "AB". An odd byte count leaves one trailing byte, which comes back as U+FFFD.
            Case "UNICODE"
                EncodageDBF = "UNICODE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' IBM037 and the other IBM EBCDIC pages put letters at different byte values from the
            ' ASCII-based pages: in IBM037 byte C1 is "A", whereas 41 is "A" in ASCII. Choosing an
            ' EBCDIC name for an ASCII-based file, or the reverse, garbles every character, not
            ' just the accented ones.
            Case "IBM037", "37", "IBM EBCDIC (US-CANADA)"
                EncodageDBF = "IBM037"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' The DOS OEM pages from here to IBM869 are single-byte, as are the Windows, ISO-8859
            ' and Mac Western pages later on: each byte yields exactly one character, so a 10-byte
            ' field gives a 10-character string. Nothing is trimmed here, so any padding bytes in
            ' the column come back as characters too.
            Case "IBM437", "437", "OEM UNITED STATES"
                EncodageDBF = "IBM437"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM500", "500", "IBM EBCDIC (INTERNATIONAL)"
                EncodageDBF = "IBM500"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ASMO-708", "708", "ARABIC (ASMO 708)"
                EncodageDBF = "ASMO-708"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "DOS-720", "720", "ARABIC (DOS)"
                EncodageDBF = "DOS-720"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM737", "737", "GREEK (DOS)"
                EncodageDBF = "IBM737"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM775", "775", "BALTIC (DOS)"
                EncodageDBF = "IBM775"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM850", "850", "WESTERN EUROPEAN (DOS)"
                EncodageDBF = "IBM850"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM852", "852", "CENTRAL EUROPEAN (DOS)"
                EncodageDBF = "IBM852"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM855", "855", "OEM CYRILLIC"
                EncodageDBF = "IBM855"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM857", "857", "TURKISH (DOS)"
                EncodageDBF = "IBM857"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' The stored name keeps its leading zeros (IBM00858) while the numeric label does not,
            ' so "858" matches here but "00858" reaches Case Else. The same pattern holds for
            ' IBM01047, the IBM0114x pages and IBM00924.
            Case "IBM00858", "858", "OEM MULTILINGUAL LATIN I"
                EncodageDBF = "IBM00858"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM860", "860", "PORTUGUESE (DOS)"
                EncodageDBF = "IBM860"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM861", "861", "ICELANDIC (DOS)"
                EncodageDBF = "IBM861"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "DOS-862", "862", "HEBREW (DOS)"
                EncodageDBF = "DOS-862"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM863", "863", "FRENCH CANADIAN (DOS)"
                EncodageDBF = "IBM863"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM864", "864", "ARABIC (864)"
                EncodageDBF = "IBM864"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM865", "865", "NORDIC (DOS)"
                EncodageDBF = "IBM865"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "CP866", "866", "CYRILLIC (DOS)"
                EncodageDBF = "CP866"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM869", "869", "GREEK, MODERN (DOS)"
                EncodageDBF = "IBM869"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM870", "870", "IBM EBCDIC (MULTILINGUAL LATIN-2)"
                EncodageDBF = "IBM870"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-874", "874", "THAI (WINDOWS)"
                EncodageDBF = "WINDOWS-874"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "CP875", "875", "IBM EBCDIC (GREEK MODERN)"
                EncodageDBF = "CP875"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Shift-JIS, GB2312, the Korean page and Big5 are double-byte sets in which a lead
            ' byte needs a trail byte. If a fixed-width field ends between the two, the lone lead
            ' byte decodes to a replacement character instead of raising an error.
            Case "SHIFT_JIS", "932", "JAPANESE (SHIFT-JIS)"
                EncodageDBF = "SHIFT_JIS"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "GB2312", "936", "CHINESE SIMPLIFIED (GB2312)"
                EncodageDBF = "GB2312"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "KS_C_5601-1987", "949", "KOREAN"
                EncodageDBF = "KS_C_5601-1987"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "BIG5", "950", "CHINESE TRADITIONAL (BIG5)"
                EncodageDBF = "BIG5"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM1026", "1026", "IBM EBCDIC (TURKISH LATIN-5)"
                EncodageDBF = "IBM1026"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01047", "1047", "IBM LATIN-1"
                EncodageDBF = "IBM01047"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01140", "1140", "IBM EBCDIC (US-CANADA-EURO)"
                EncodageDBF = "IBM01140"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01141", "1141", "IBM EBCDIC (GERMANY-EURO)"
                EncodageDBF = "IBM01141"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01142", "1142", "IBM EBCDIC (DENMARK-NORWAY-EURO)"
                EncodageDBF = "IBM01142"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01143", "1143", "IBM EBCDIC (FINLAND-SWEDEN-EURO)"
                EncodageDBF = "IBM01143"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01144", "1144", "IBM EBCDIC (ITALY-EURO)"
                EncodageDBF = "IBM01144"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01145", "1145", "IBM EBCDIC (SPAIN-EURO)"
                EncodageDBF = "IBM01145"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01146", "1146", "IBM EBCDIC (UK-EURO)"
                EncodageDBF = "IBM01146"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01147", "1147", "IBM EBCDIC (FRANCE-EURO)"
                EncodageDBF = "IBM01147"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01148", "1148", "IBM EBCDIC (INTERNATIONAL-EURO)"
                EncodageDBF = "IBM01148"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM01149", "1149", "IBM EBCDIC (ICELANDIC-EURO)"
                EncodageDBF = "IBM01149"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Decodes the same little-endian UTF-16 as the UNICODE branch above; only the stored
            ' name differs ("UTF-16" here, "UNICODE" there), which matters to any code that
            ' compares EncodageDBF as text.
            Case "UTF-16", "1200", "UTF16"
                EncodageDBF = "UTF-16"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Big-endian UTF-16 puts the high byte first: 00 41 00 42 decodes to "AB", while the
            ' little-endian branches read the same bytes as two different characters.
            Case "UNICODEFFFE", "1201", "UNICODE (BIG ENDIAN)"
                EncodageDBF = "UNICODEFFFE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1250", "1250", "CENTRAL EUROPEAN (WINDOWS)"
                EncodageDBF = "WINDOWS-1250"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1251", "1251", "CYRILLIC (WINDOWS)"
                EncodageDBF = "WINDOWS-1251"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' The Windows pages 1252 to 1258 also accept CP1252-style and CP-1252-style labels.
            ' Pages 1250 and 1251 take only their name, number and display name, so "CP1250" or
            ' "CP-1251" fall to Case Else and are passed to GetEncoding unchanged.
            Case "WINDOWS-1252", "1252", "WESTERN EUROPEAN (WINDOWS)", "CP1252", "CP-1252"
                EncodageDBF = "WINDOWS-1252"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1253", "1253", "GREEK (WINDOWS)", "CP1253", "CP-1253"
                EncodageDBF = "WINDOWS-1253"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1254", "1254", "TURKISH (WINDOWS)", "CP1254", "CP-1254"
                EncodageDBF = "WINDOWS-1254"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1255", "1255", "HEBREW (WINDOWS)", "CP1255", "CP-1255"
                EncodageDBF = "WINDOWS-1255"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1256", "1256", "ARABIC (WINDOWS)", "CP1256", "CP-1256"
                EncodageDBF = "WINDOWS-1256"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1257", "1257", "BALTIC (WINDOWS)", "CP1257", "CP-1257"
                EncodageDBF = "WINDOWS-1257"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "WINDOWS-1258", "1258", "VIETNAMESE (WINDOWS)", "CP1258", "CP-1258"
                EncodageDBF = "WINDOWS-1258"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "JOHAB", "1361", "KOREAN (JOHAB)"
                EncodageDBF = "JOHAB"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' The Mac pages use numbers from 10000 to 10082 with gaps. A number with no label
            ' here, such as "10009", goes to Case Else and is handed to GetEncoding as a name; a
            ' bare number is not a name it knows, so the call throws.
            Case "MACINTOSH", "10000", "WESTERN EUROPEAN (MAC)"
                EncodageDBF = "MACINTOSH"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-JAPANESE", "10001", "JAPANESE (MAC)"
                EncodageDBF = "X-MAC-JAPANESE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-CHINESETRAD", "10002", "CHINESE TRADITIONAL (MAC)"
                EncodageDBF = "X-MAC-CHINESETRAD"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-KOREAN", "10003", "KOREAN (MAC)"
                EncodageDBF = "X-MAC-KOREAN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-ARABIC", "10004", "ARABIC (MAC)"
                EncodageDBF = "X-MAC-ARABIC"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-HEBREW", "10005", "HEBREW (MAC)"
                EncodageDBF = "X-MAC-HEBREW"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-GREEK", "10006", "GREEK (MAC)"
                EncodageDBF = "X-MAC-GREEK"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-CYRILLIC", "10007", "CYRILLIC (MAC)"
                EncodageDBF = "X-MAC-CYRILLIC"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-CHINESESIMP", "10008", "CHINESE SIMPLIFIED (MAC)"
                EncodageDBF = "X-MAC-CHINESESIMP"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-ROMANIAN", "10010", "ROMANIAN (MAC)"
                EncodageDBF = "X-MAC-ROMANIAN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-UKRAINIAN", "10017", "UKRAINIAN (MAC)"
                EncodageDBF = "X-MAC-UKRAINIAN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-THAI", "10021", "THAI (MAC)"
                EncodageDBF = "X-MAC-THAI"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-CE", "10029", "CENTRAL EUROPEAN (MAC)"
                EncodageDBF = "X-MAC-CE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-ICELANDIC", "10079", "ICELANDIC (MAC)"
                EncodageDBF = "X-MAC-ICELANDIC"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-TURKISH", "10081", "TURKISH (MAC)"
                EncodageDBF = "X-MAC-TURKISH"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-MAC-CROATIAN", "10082", "CROATIAN (MAC)"
                EncodageDBF = "X-MAC-CROATIAN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' UTF-32 reads four bytes per character, low byte first: 41 00 00 00 is "A". A column
            ' whose length is not a multiple of four leaves trailing bytes that decode to U+FFFD.
            Case "UTF-32", "UNICODE (UTF-32)", "UTF32", "12000"
                EncodageDBF = "UTF-32"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Big-endian UTF-32 reverses the byte order: 00 00 00 41 is "A". This branch has no
            ' UTF32BE label, so that spelling falls to Case Else, unlike "UTF32" above.
            Case "UTF-32BE", "UNICODE (UTF-32 BIG ENDIAN)", "12001"
                EncodageDBF = "UTF-32BE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CHINESE-CNS", "20000", "CHINESE TRADITIONAL (CNS)"
                EncodageDBF = "X-CHINESE-CNS"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20001", "20001", "TCA TAIWAN"
                EncodageDBF = "X-CP20001"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CHINESE-ETEN", "20002", "CHINESE TRADITIONAL (ETEN)"
                EncodageDBF = "X-CHINESE-ETEN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20003", "20003", "IBM5550 TAIWAN"
                EncodageDBF = "X-CP20003"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20004", "20004", "TELETEXT TAIWAN"
                EncodageDBF = "X-CP20004"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20005", "20005", "WANG TAIWAN"
                EncodageDBF = "X-CP20005"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' The IA5 variants are 7-bit sets in which national letters take over a few ASCII
            ' positions, so the same byte can decode to different characters under X-IA5 and
            ' X-IA5-GERMAN.
            Case "X-IA5", "20105", "WESTERN EUROPEAN (IA5)"
                EncodageDBF = "X-IA5"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-IA5-GERMAN", "20106", "GERMAN (IA5)"
                EncodageDBF = "X-IA5-GERMAN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-IA5-SWEDISH", "20107", "SWEDISH (IA5)"
                EncodageDBF = "X-IA5-SWEDISH"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-IA5-NORWEGIAN", "20108", "NORWEGIAN (IA5)"
                EncodageDBF = "X-IA5-NORWEGIAN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Decodes like the ASCII branch at the top, but stores "US-ASCII" and is also reached
            ' by "20127".
            Case "US-ASCII", "20127"
                EncodageDBF = "US-ASCII"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20261", "20261", "T.61"
                EncodageDBF = "X-CP20261"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20269", "20269", "ISO-6937"
                EncodageDBF = "X-CP20269"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' For the EBCDIC national pages from here on, the numeric label is the five-digit code
            ' page (20273) while the stored name carries a shorter number (IBM273). The text "273"
            ' is therefore not a label and goes to Case Else.
            Case "IBM273", "20273", "IBM EBCDIC (GERMANY)"
                EncodageDBF = "IBM273"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM277", "20277", "IBM EBCDIC (DENMARK-NORWAY)"
                EncodageDBF = "IBM277"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM278", "20278", "IBM EBCDIC (FINLAND-SWEDEN)"
                EncodageDBF = "IBM278"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM280", "20280", "IBM EBCDIC (ITALY)"
                EncodageDBF = "IBM280"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM284", "20284", "IBM EBCDIC (SPAIN)"
                EncodageDBF = "IBM284"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM285", "20285", "IBM EBCDIC (UK)"
                EncodageDBF = "IBM285"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM290", "20290", "IBM EBCDIC (JAPANESE KATAKANA)"
                EncodageDBF = "IBM290"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM297", "20297", "IBM EBCDIC (FRANCE)"
                EncodageDBF = "IBM297"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM420", "20420", "IBM EBCDIC (ARABIC)"
                EncodageDBF = "IBM420"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM423", "20423", "IBM EBCDIC (GREEK)"
                EncodageDBF = "IBM423"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM424", "20424", "IBM EBCDIC (HEBREW)"
                EncodageDBF = "IBM424"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-EBCDIC-KOREANEXTENDED", "20833", "IBM EBCDIC (KOREAN EXTENDED)"
                EncodageDBF = "X-EBCDIC-KOREANEXTENDED"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM-THAI", "20838", "IBM EBCDIC (THAI)"
                EncodageDBF = "IBM-THAI"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "KOI8-R", "20866", "CYRILLIC (KOI8-R)"
                EncodageDBF = "KOI8-R"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM871", "20871", "IBM EBCDIC (ICELANDIC)"
                EncodageDBF = "IBM871"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM880", "20880", "IBM EBCDIC (CYRILLIC RUSSIAN)"
                EncodageDBF = "IBM880"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "IBM905", "20905", "IBM EBCDIC (TURKISH)"
                EncodageDBF = "IBM905"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Only the name and the number select this page; it has no display-name label, so a
            ' display name for it goes to Case Else.
            Case "IBM00924", "20924"
                EncodageDBF = "IBM00924"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' "EUC-JP" is also a label of a later branch. Because this branch is tested first, the
            ' text "EUC-JP" lands here, and the later branch is reached only through "51932" or
            ' its display name. Both store "EUC-JP", so the decoded result is the same either way.
            ' "20932" also maps to EUC-JP here.
            Case "EUC-JP", "20932", "JAPANESE (JIS 0208-1990 AND 0212-1990)"
                EncodageDBF = "EUC-JP"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20936", "20936", "CHINESE SIMPLIFIED (GB2312-80)"
                EncodageDBF = "X-CP20936"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP20949", "20949", "KOREAN WANSUNG"
                EncodageDBF = "X-CP20949"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "CP1025", "21025", "IBM EBCDIC (CYRILLIC SERBIAN-BULGARIAN)"
                EncodageDBF = "CP1025"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "KOI8-U", "21866", "CYRILLIC (KOI8-U)"
                EncodageDBF = "KOI8-U"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' ISO-8859-1 maps each byte value 00 to FF straight to the character with the same
            ' code, so it never produces a replacement character: E9 decodes to "é".
            Case "ISO-8859-1", "28591", "WESTERN EUROPEAN (ISO)"
                EncodageDBF = "ISO-8859-1"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-2", "28592", "CENTRAL EUROPEAN (ISO)"
                EncodageDBF = "ISO-8859-2"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-3", "28593", "LATIN 3 (ISO)"
                EncodageDBF = "ISO-8859-3"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-4", "28594", "BALTIC (ISO)"
                EncodageDBF = "ISO-8859-4"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-5", "28595", "CYRILLIC (ISO)"
                EncodageDBF = "ISO-8859-5"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-6", "28596", "ARABIC (ISO)"
                EncodageDBF = "ISO-8859-6"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-7", "28597", "GREEK (ISO)"
                EncodageDBF = "ISO-8859-7"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-8", "28598", "HEBREW (ISO-VISUAL)"
                EncodageDBF = "ISO-8859-8"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-9", "28599", "TURKISH (ISO)"
                EncodageDBF = "ISO-8859-9"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-13", "28603", "ESTONIAN (ISO)"
                EncodageDBF = "ISO-8859-13"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-15", "28605", "LATIN 9 (ISO)"
                EncodageDBF = "ISO-8859-15"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-EUROPA", "29001", "EUROPA"
                EncodageDBF = "X-EUROPA"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-8859-8-I", "38598", "HEBREW (ISO-LOGICAL)"
                EncodageDBF = "ISO-8859-8-I"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' As with EUC-JP, "ISO-2022-JP" also labels the 50222 branch below; this branch takes
            ' that text, and the later one is reached only through "50222" or its display name.
            ' ISO-2022 sets switch character sets with escape sequences, so decoding depends on
            ' state carried across the bytes; the field is decoded as one array, never byte by
            ' byte.
            Case "ISO-2022-JP", "50220", "JAPANESE (JIS)"
                EncodageDBF = "ISO-2022-JP"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "CSISO2022JP", "50221", "JAPANESE (JIS-ALLOW 1 BYTE KANA)"
                EncodageDBF = "CSISO2022JP"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-2022-JP", "50222", "JAPANESE (JIS-ALLOW 1 BYTE KANA - SO/SI)"
                EncodageDBF = "ISO-2022-JP"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "ISO-2022-KR", "50225", "KOREAN (ISO)"
                EncodageDBF = "ISO-2022-KR"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-CP50227", "50227", "CHINESE SIMPLIFIED (ISO-2022)"
                EncodageDBF = "X-CP50227"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "EUC-JP", "51932", "JAPANESE (EUC)"
                EncodageDBF = "EUC-JP"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "EUC-CN", "51936", "CHINESE SIMPLIFIED (EUC)"
                EncodageDBF = "EUC-CN"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "EUC-KR", "51949", "KOREAN (EUC)"
                EncodageDBF = "EUC-KR"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' HZ-GB-2312 switches between ASCII and GB2312 with ~{ and ~} markers inside 7-bit
            ' text.
            Case "HZ-GB-2312", "52936", "CHINESE SIMPLIFIED (HZ)"
                EncodageDBF = "HZ-GB-2312"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' GB18030 uses one, two or four bytes per character, so the length of the resulting
            ' string cannot be derived from the field width.
            Case "GB18030", "54936", "CHINESE SIMPLIFIED (GB18030)"
                EncodageDBF = "GB18030"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' The ten ISCII pages run from 57002 to 57011 in the order of their branches, and each
            ' stores its own name, so EncodageDBF tells which script was selected.
            Case "X-ISCII-DE", "57002", "ISCII DEVANAGARI"
                EncodageDBF = "X-ISCII-DE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-BE", "57003", "ISCII BENGALI"
                EncodageDBF = "X-ISCII-BE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-TA", "57004", "ISCII TAMIL"
                EncodageDBF = "X-ISCII-TA"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-TE", "57005", "ISCII TELUGU"
                EncodageDBF = "X-ISCII-TE"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-AS", "57006", "ISCII ASSAMESE"
                EncodageDBF = "X-ISCII-AS"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-OR", "57007", "ISCII ORIYA"
                EncodageDBF = "X-ISCII-OR"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-KA", "57008", "ISCII KANNADA"
                EncodageDBF = "X-ISCII-KA"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-MA", "57009", "ISCII MALAYALAM"
                EncodageDBF = "X-ISCII-MA"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-GU", "57010", "ISCII GUJARATI"
                EncodageDBF = "X-ISCII-GU"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "X-ISCII-PA", "57011", "ISCII PUNJABI"
                EncodageDBF = "X-ISCII-PA"
                Return GetEncoding(EncodageDBF).GetString(octets)
            Case "UTF-7", "65000", "UNICODE (UTF-7)", "UTF7"
                EncodageDBF = "UTF-7"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' UTF-8 uses one to four bytes per character: C3 A9 decodes to "é". If the column was
            ' written in a single-byte page, its lone E9 is not valid UTF-8 and comes back as
            ' U+FFFD, so a wrong choice between this branch and a Windows or ISO page shows up as
            ' replacement characters.
            Case "UTF-8", "65001", "UNICODE (UTF-8)", "UTF8"
                EncodageDBF = "UTF-8"
                Return GetEncoding(EncodageDBF).GetString(octets)
            ' Any other name, or a name in another case, is stored and decoded as given: GetEncoding
            ' matches names without regard to case, and throws for a name it does not know.
            Case Else
                ' The name is stored before GetEncoding runs. When the lookup throws, EncodageDBF
                ' still holds the rejected name, and the exception reaches the caller, since
                ' nothing here catches it.
                EncodageDBF = Encodage
                ' Under binary comparison, a lower-case "utf-8" arrives here, decodes as UTF-8,
                ' and leaves EncodageDBF holding "utf-8" rather than "UTF-8". Every branch returns
                ' a String, although the function is declared As Object, and GetString throws if
                ' octets is Nothing.
                Return GetEncoding(EncodageDBF).GetString(octets)
        End Select
    End Function

End Module
