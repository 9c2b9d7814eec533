' The text model of the control (characters, their formats and paragraph formats) and its
' conversion to and from RTF. Colours are kept as OLE (BGR) integers.
Imports System.Text

Namespace AxATX45Lib

    ''' <summary>
    ''' One CF instance may be shared by many characters, because Read adds the current object to
    ''' Fmt for each character. Every change therefore clones first, and a CF already placed in Fmt
    ''' is treated as fixed. The defaults are Arial 12, black on white, with no ring.
    ''' </summary>
    Friend NotInheritable Class CF
        Public Name As String = "Arial"
        Public Size As Single = 12
        Public Bold, Italic, Under, Strike, Mark1 As Boolean
        Public Fore As Integer = 0
        Public Back As Integer = &HFFFFFF
        Public Circle As Integer = -1 ' colour of a ring round the characters, -1 for none
        Public SubSup, HTag, NTag As Integer
        Public Function Clone() As CF
            Return DirectCast(MemberwiseClone(), CF)
        End Function
        ''' <summary>
        ''' A Nothing argument gives False. Write relies on this: after each paragraph start lastCf
        ''' is Nothing, so the first character always gets a full \plain run.
        ''' </summary>
        Public Function Same(o As CF) As Boolean
            Return o IsNot Nothing AndAlso Name = o.Name AndAlso Size = o.Size AndAlso Bold = o.Bold AndAlso Italic = o.Italic AndAlso
                Under = o.Under AndAlso Strike = o.Strike AndAlso Mark1 = o.Mark1 AndAlso Fore = o.Fore AndAlso Back = o.Back AndAlso Circle = o.Circle AndAlso
                SubSup = o.SubSup AndAlso HTag = o.HTag AndAlso NTag = o.NTag
        End Function
    End Class

    ''' <summary>
    ''' Align 0 to 3 maps to \ql, \qr, \qc and \qj in both Write and Read. The indents and spacing
    ''' are written unchanged as \li, \fi, \ri, \sb and \sl, which RTF reads as twips.
    ''' </summary>
    Friend NotInheritable Class PF
        Public Align, LeftInd, FirstInd, RightInd, TopInd, Spacing As Integer
        Public Function Clone() As PF
            Return DirectCast(MemberwiseClone(), PF)
        End Function
    End Class

    ''' <summary>Plain text with LF paragraph breaks, one CF per character, one PF per paragraph.</summary>
    Friend NotInheritable Class RtfDoc
        ''' <summary>
        ''' Evaluated on every access, with no caching. It falls back to Latin-1 when the runtime
        ''' cannot supply code page 1252. Read uses it to decode \'hh bytes.
        ''' </summary>
        Private Shared ReadOnly Property Ansi As Encoding
            Get
                Try
                    Return Encoding.GetEncoding(1252)
                Catch ex As Exception
                    Return Encoding.GetEncoding(28591)
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Fmt holds one entry per character of Text. Read ends with one more Par entry than there
        ''' are LFs in Text.
        ''' </summary>
        Public Text As New StringBuilder()
        Public Fmt As New List(Of CF)
        Public Par As New List(Of PF)
        ''' <summary>Pictures read: the format of each one's character, its bytes, width and height (twips, 0 unknown).</summary>
        Public Pics As New List(Of Object())

        ''' <summary>Writes chars [start, start+len) of the model as an RTF document; pict gives the
        ''' RTF of the picture an object character (U+FFFC) of that format stands for.</summary>
        Public Shared Function Write(text As String, fmt As List(Of CF), par As List(Of PF), start As Integer, len As Integer, Optional pict As Func(Of CF, String) = Nothing) As String
            ' colors starts with 0, so black takes index 0, the empty auto entry written as " ;".
            ' Other colours and the fonts get indexes in first-use order, and only those used in
            ' the range are listed.
            Dim fonts As New List(Of String), colors As New List(Of Integer) From {0}
            For i = start To start + len - 1
                If Not fonts.Contains(fmt(i).Name) Then fonts.Add(fmt(i).Name)
                If Not colors.Contains(fmt(i).Fore) Then colors.Add(fmt(i).Fore)
                If Not colors.Contains(fmt(i).Back) Then colors.Add(fmt(i).Back)
                If fmt(i).Circle >= 0 AndAlso Not colors.Contains(fmt(i).Circle) Then colors.Add(fmt(i).Circle)
            Next
            ' An empty range still yields a one-font table, so \deff0 and \f0 refer to an entry.
            If fonts.Count = 0 Then fonts.Add("Arial")
            Dim sb As New StringBuilder("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl")
            For i = 0 To fonts.Count - 1
                sb.Append("{\f").Append(i).Append("\fnil ").Append(fonts(i)).Append(";}")
            Next
            sb.Append("}{\colortbl ;")
            For i = 1 To colors.Count - 1
                Dim c = colors(i)
                ' OLE order puts red in the low byte. For example, &H0000FF is written as
                ' \red255\green0\blue0.
                sb.Append("\red").Append(c And &HFF).Append("\green").Append((c >> 8) And &HFF).Append("\blue").Append((c >> 16) And &HFF).Append(";")
            Next
            sb.Append("}" & vbCrLf)
            ' Counts the LFs before start to find the paragraph of the first written character. A
            ' range starting in the third paragraph gives pIdx = 2.
            Dim pIdx = 0
            For i = 0 To start - 1
                If text(i) = vbLf Then pIdx += 1
            Next
            Dim lastCf As CF = Nothing, newPar = True
            For i = start To start + len - 1
                If newPar Then
                    ' Math.Min reuses the last paragraph format when Par holds fewer entries than
                    ' there are paragraphs.
                    Dim p = par(Math.Min(pIdx, par.Count - 1))
                    ' Choose takes a 1-based index, so Align 2 gives "\qc". An Align outside 0..3
                    ' makes Choose return Nothing, and then no alignment word is appended.
                    sb.Append("\pard").Append(Choose(p.Align + 1, "\ql", "\qr", "\qc", "\qj"))
                    If p.LeftInd <> 0 Then sb.Append("\li").Append(p.LeftInd)
                    If p.FirstInd <> 0 Then sb.Append("\fi").Append(p.FirstInd)
                    If p.RightInd <> 0 Then sb.Append("\ri").Append(p.RightInd)
                    If p.TopInd <> 0 Then sb.Append("\sb").Append(p.TopInd)
                    If p.Spacing <> 0 Then sb.Append("\sl").Append(p.Spacing)
                    ' The space ends the last control word, so the following text is not read as
                    ' part of its name or number.
                    sb.Append(" ")
                    ' Clearing lastCf makes the character format be restated after every \pard.
                    newPar = False : lastCf = Nothing
                End If
                Dim f = fmt(i)
                If Not f.Same(lastCf) Then
                    ' \fs counts half-points: Size 12 becomes \fs24, and 10.5 becomes \fs21.
                    sb.Append("\plain\f").Append(fonts.IndexOf(f.Name)).Append("\fs").Append(CInt(f.Size * 2))
                    If f.Bold Then sb.Append("\b")
                    If f.Italic Then sb.Append("\i")
                    If f.Under Then sb.Append("\ul")
                    If f.Strike Then sb.Append("\strike")
                    ' Black text and a white background are the defaults and are left out. Every
                    ' other colour is written as its index in the table built above.
                    If f.Fore <> 0 Then sb.Append("\cf").Append(colors.IndexOf(f.Fore))
                    If f.Circle >= 0 Then sb.Append("\chbrdr\brdrs\brdrcf").Append(colors.IndexOf(f.Circle))
                    ' The same index is written as both \cb and \highlight. Read treats cb,
                    ' highlight and chcbpat alike.
                    If f.Back <> &HFFFFFF Then sb.Append("\cb").Append(colors.IndexOf(f.Back)).Append("\highlight").Append(colors.IndexOf(f.Back))
                    If f.SubSup > 0 Then sb.Append("\up").Append(f.SubSup * 2)
                    If f.SubSup < 0 Then sb.Append("\dn").Append(-f.SubSup * 2)
                    ' \atxh, \atxn and \atxm are this model's own control words, read back by
                    ' Read. By the RTF rules, other readers skip control words they do not know.
                    If f.HTag <> 0 Then sb.Append("\atxh").Append(f.HTag)
                    If f.NTag <> 0 Then sb.Append("\atxn").Append(f.NTag)
                    If f.Mark1 Then sb.Append("\atxm")
                    sb.Append(" ")
                    lastCf = f
                End If
                Dim ch = text(i)
                Select Case ch
                    ' The CRLF after \par only breaks the output into lines. Read ignores raw line
                    ' breaks inside a group, and the whole document is one.
                    Case vbLf(0) : sb.Append("\par" & vbCrLf) : pIdx += 1 : newPar = True
                    Case vbTab(0) : sb.Append("\tab ")
                    Case ChrW(12) : sb.Append("\page ")
                    Case ChrW(&HFFFC) : sb.Append(If(pict?.Invoke(f), "\u-4?"))
                    Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(ch)
                    Case Else
                        If AscW(ch) > 127 Then sb.Append("\u").Append(CShort(AscW(ch) - If(AscW(ch) > 32767, 65536, 0))).Append("?") Else sb.Append(ch)
                End Select
            Next
            sb.Append("}")
            Return sb.ToString()
        End Function

        ''' <summary>Reads RTF (a whole document or a fragment such as "abc \par def") starting from
        ''' the formats baseCf/basePf.</summary>
        Public Shared Function Read(rtf As String, baseCf As CF, basePf As PF) As RtfDoc
            ' Read is a single pass over the string. Braces save and restore state on a stack,
            ' control words change cf, pf or the destination, and all text goes through emit.
            Dim d As New RtfDoc()
            Dim fonts As New Dictionary(Of Integer, String), colors As New List(Of Integer)
            ' Clones are used so that baseCf and basePf are never changed. \plain, \pard and
            ' colour fallbacks go back to them.
            Dim cf = baseCf.Clone(), pf = basePf.Clone()
            ' Each "{" saves cf, skip, dest and ucSkip, and the matching "}" restores them. pf is
            ' not saved, so paragraph words inside a group still hold after it closes.
            Dim stack As New Stack(Of Object())
            Dim skip = 0, dest = "", fontNo = 0, fontName As New StringBuilder()
            Dim cr = 0, cg = 0, cb = 0, ucSkip = 1, pendingSkip = 0, picW = 0, picH = 0, hex As New StringBuilder()
            Dim i = 0, n = rtf.Length
            ' emit routes text by the current state: nothing while skipping, otherwise the font
            ' name, the picture hex, the colour table, or else the document text.
            Dim emit = Sub(s As String)
                           If skip > 0 Then Return
                           If dest = "fonttbl" Then fontName.Append(s) : Return
                           If dest = "pict" Then hex.Append(s) : Return
                           If dest = "colortbl" Then
                               ' The table's leading empty entry ";" adds 0 at index 0, so \cf1
                               ' refers to the first real colour.
                               If s.Contains(";") Then colors.Add(cr Or (cg << 8) Or (cb << 16)) : cr = 0 : cg = 0 : cb = 0
                               Return
                           End If
                           For Each c In s
                               If pendingSkip > 0 Then pendingSkip -= 1 : Continue For
                               ' The same cf object is added for each character. This is why every
                               ' format change clones cf before altering it.
                               d.Text.Append(c) : d.Fmt.Add(cf)
                               ' Each LF records the paragraph format in effect at that break as
                               ' the format of the paragraph it ends.
                               If c = vbLf(0) Then d.Par.Add(pf.Clone())
                           Next
                       End Sub
            While i < n
                Dim c = rtf(i)
                If c = "{"c Then
                    stack.Push(New Object() {cf, skip, dest, ucSkip}) : i += 1
                ElseIf c = "}"c Then
                    ' A font's name is the text collected after its \fN, up to the closing brace.
                    ' In "{\f0\fnil Arial;}", \fnil is ignored and "Arial;" is trimmed to "Arial".
                    If dest = "fonttbl" AndAlso fontName.Length > 0 Then fonts(fontNo) = fontName.ToString().TrimEnd(";"c).Trim() : fontName.Clear()
                    If stack.Count > 0 Then
                        Dim was = dest, s = stack.Pop() : cf = DirectCast(s(0), CF) : skip = CInt(s(1)) : dest = CStr(s(2)) : ucSkip = CInt(s(3))
                        ' a picture's group ends: it stands in the text as an object character of a format of its own
                        If was = "pict" AndAlso dest <> "pict" AndAlso skip = 0 Then
                            ' The hex pairs become bytes, with spaces removed. Raw line breaks
                            ' never reach hex, because those inside groups are dropped. "89504e"
                            ' gives 3 bytes, and a trailing odd digit is left out by the integer
                            ' division.
                            Dim keep = cf, h = hex.ToString().Replace(" ", ""), b(h.Length \ 2 - 1) As Byte
                            For k = 0 To b.Length - 1 : b(k) = Convert.ToByte(h.Substring(2 * k, 2), 16) : Next
                            Dim before = d.Fmt.Count
                            ' The object character gets a CF of its own, so its Pics entry refers
                            ' to that one object in Fmt. cf is restored so the following text does
                            ' not share it. If emit dropped the character, no picture is recorded.
                            cf = cf.Clone() : emit(ChrW(&HFFFC)) : cf = keep
                            If d.Fmt.Count > before Then d.Pics.Add(New Object() {d.Fmt(before), b, picW, picH})
                        End If
                    End If
                    i += 1
                ElseIf c = "\"c AndAlso i + 1 < n Then
                    Dim c2 = rtf(i + 1)
                    ' A control word is made of letters, then an optional signed number, then one
                    ' optional space, which is consumed as its delimiter.
                    If Char.IsLetter(c2) Then
                        Dim j = i + 1
                        While j < n AndAlso Char.IsLetter(rtf(j)) : j += 1 : End While
                        Dim word = rtf.Substring(i + 1, j - i - 1)
                        Dim k = j
                        If k < n AndAlso (rtf(k) = "-"c OrElse Char.IsDigit(rtf(k))) Then
                            k += 1
                            While k < n AndAlso Char.IsDigit(rtf(k)) : k += 1 : End While
                        End If
                        ' hasArg tells "\b", which turns bold on, apart from "\b0", which turns it
                        ' off. "\li-360" gives an arg of -360.
                        Dim hasArg = k > j, arg = If(hasArg, CInt(rtf.Substring(j, k - j)), 0)
                        If k < n AndAlso rtf(k) = " "c Then k += 1
                        i = k
                        Select Case word
                            ' dest is saved on the stack, so a table destination ends with its
                            ' group.
                            Case "fonttbl", "colortbl" : dest = word
                            Case "pict" : dest = word : hex.Clear() : picW = 0 : picH = 0
                            Case "picwgoal" : picW = arg
                            Case "pichgoal" : picH = arg
                            ' skip stays 1 for the rest of the group, nested groups included,
                            ' because each "{" saves the current value and each "}" restores it.
                            Case "stylesheet", "info", "nonshppict", "object", "header", "footer", "headerl", "headerr", "footerl", "footerr", "listtable", "listoverridetable", "rsidtbl", "generator", "xmlnstbl", "themedata", "colorschememapping", "latentstyles", "datastore", "fldinst", "bkmkstart", "bkmkend"
                                skip = 1
                            Case "red" : cr = arg
                            Case "green" : cg = arg
                            Case "blue" : cb = arg
                            Case "f"
                                If dest = "fonttbl" Then
                                    fontNo = arg
                                ElseIf fonts.ContainsKey(arg) Then
                                    cf = cf.Clone() : cf.Name = fonts(arg)
                                End If
                            Case "fs" : cf = cf.Clone() : cf.Size = arg / 2.0F
                            Case "b" : cf = cf.Clone() : cf.Bold = Not hasArg OrElse arg <> 0
                            Case "i" : cf = cf.Clone() : cf.Italic = Not hasArg OrElse arg <> 0
                            Case "ul" : cf = cf.Clone() : cf.Under = Not hasArg OrElse arg <> 0
                            Case "ulnone" : cf = cf.Clone() : cf.Under = False
                            Case "strike" : cf = cf.Clone() : cf.Strike = Not hasArg OrElse arg <> 0
                            ' Index 0, or an index past the table, falls back to the base colour,
                            ' so \cf0 returns to baseCf.Fore.
                            Case "cf" : cf = cf.Clone() : cf.Fore = If(arg > 0 AndAlso arg < colors.Count, colors(arg), baseCf.Fore)
                            Case "cb", "highlight", "chcbpat" : cf = cf.Clone() : cf.Back = If(arg > 0 AndAlso arg < colors.Count, colors(arg), baseCf.Back)
                            Case "up" : cf = cf.Clone() : cf.SubSup = arg \ 2
                            ' Unary minus binds before "\": \dn6 gives (-6) \ 2 = -3.
                            Case "dn" : cf = cf.Clone() : cf.SubSup = -arg \ 2
                            Case "super" : cf = cf.Clone() : cf.SubSup = 3
                            Case "sub" : cf = cf.Clone() : cf.SubSup = -3
                            Case "nosupersub" : cf = cf.Clone() : cf.SubSup = 0
                            ' \chbrdr starts a black ring. \brdrcf then sets its colour only when
                            ' a ring is already on, matching the \chbrdr\brdrs\brdrcfN order Write
                            ' uses.
                            Case "chbrdr" : cf = cf.Clone() : cf.Circle = 0
                            Case "brdrcf" : If cf.Circle >= 0 Then cf = cf.Clone() : cf.Circle = If(arg > 0 AndAlso arg < colors.Count, colors(arg), 0)
                            Case "atxh" : cf = cf.Clone() : cf.HTag = arg
                            Case "atxn" : cf = cf.Clone() : cf.NTag = arg
                            Case "atxm" : cf = cf.Clone() : cf.Mark1 = True
                            Case "plain"
                                ' The tags are cleared even when baseCf carries them.
                                cf = baseCf.Clone() : cf.HTag = 0 : cf.NTag = 0 : cf.Mark1 = False
                            ' pf is changed in place by the words below. This is safe because Par
                            ' only ever receives clones of it.
                            Case "pard" : pf = basePf.Clone()
                            Case "ql" : pf.Align = 0
                            Case "qr" : pf.Align = 1
                            Case "qc" : pf.Align = 2
                            Case "qj" : pf.Align = 3
                            Case "li" : pf.LeftInd = arg
                            Case "fi" : pf.FirstInd = arg
                            Case "ri" : pf.RightInd = arg
                            Case "sb" : pf.TopInd = arg
                            Case "sl" : pf.Spacing = arg
                            ' Line and row breaks also become paragraph breaks, and cells become
                            ' tabs.
                            Case "par", "line", "row" : emit(vbLf)
                            Case "tab", "cell" : emit(vbTab)
                            Case "page" : emit(ChrW(12))
                            Case "emdash" : emit(ChrW(&H2014))
                            Case "endash" : emit(ChrW(&H2013))
                            Case "lquote" : emit(ChrW(&H2018))
                            Case "rquote" : emit(ChrW(&H2019))
                            Case "ldblquote" : emit(ChrW(&H201C))
                            Case "rdblquote" : emit(ChrW(&H201D))
                            Case "bullet" : emit(ChrW(&H2022))
                            Case "uc" : ucSkip = arg
                            Case "u"
                                emit(ChrW(If(arg < 0, arg + 65536, arg))) : pendingSkip = ucSkip
                        End Select
                    ElseIf c2 = "'"c AndAlso i + 3 < n Then
                        ' Two hex digits are decoded as one code page 1252 byte, so \'e9 gives é.
                        Dim b = Convert.ToByte(rtf.Substring(i + 2, 2), 16)
                        emit(Ansi.GetString(New Byte() {b}))
                        i += 4
                    ElseIf c2 = "*"c Then
                        ' \* marks an optional destination. The rest of its group is skipped,
                        ' whatever word follows.
                        skip = 1 : i += 2
                    Else
                        Select Case c2
                            Case "~"c : emit(ChrW(160))
                            Case "_"c : emit("-")
                            Case "\"c, "{"c, "}"c : emit(c2)
                            ' A backslash before a raw line break counts as \par, as RTF defines.
                            Case vbCr(0), vbLf(0) : emit(vbLf)
                        End Select
                        i += 2
                    End If
                ElseIf c = vbCr(0) OrElse c = vbLf(0) Then
                    ' a line break outside any group (text & vbCrLf after a fragment) is a break
                    If stack.Count = 0 AndAlso Not (c = vbLf(0) AndAlso i > 0 AndAlso rtf(i - 1) = vbCr(0)) Then emit(vbLf)
                    i += 1
                Else
                    Dim j = i
                    ' A plain text run goes up to the next backslash, brace or line break. It is
                    ' emitted as a whole, so a destination receives a whole font name or hex
                    ' block.
                    While j < n AndAlso rtf(j) <> "\"c AndAlso rtf(j) <> "{"c AndAlso rtf(j) <> "}"c AndAlso rtf(j) <> vbCr(0) AndAlso rtf(j) <> vbLf(0)
                        j += 1
                    End While
                    emit(rtf.Substring(i, j - i))
                    i = j
                End If
            End While
            ' The format of the last paragraph, which has no closing LF, is added here.
            d.Par.Add(pf.Clone())
            Return d
        End Function
    End Class

End Namespace
