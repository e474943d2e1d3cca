' Marks a student's word-processing exercise out of at most 30 points by comparing it with an
' answer key. The open document in worddoc is saved as flat XML and reloaded, so the student file
' and the key are both pkg:package trees read through the same VB XML axis paths. Each check
' compares one setting and, on a match, adds the fen attribute the key carries on the matching
' element: columns, tabs or spaces, run formatting, a paragraph's opening text, a picture, a
' table, paragraph and page settings, header or footer content, alignment or font, and the style
' with id "a". Header and footer checks resolve a reference's r:id through the package
' relationships to the part that holds the content. The total is clamped to 0 through 30 and
' written into pz as text.
Imports Word = Microsoft.Office.Interop.Word
Imports <xmlns:pkg="http://schemas.microsoft.com/office/2006/xmlPackage">
Imports <xmlns:w="http://schemas.openxmlformats.org/wordprocessingml/2006/main">
Imports <xmlns:wp="http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing">
Imports <xmlns:rel="http://schemas.openxmlformats.org/package/2006/relationships">
Imports <xmlns:r="http://schemas.openxmlformats.org/officeDocument/2006/relationships">

Partial Public Class 考试界面
    Inherits System.Windows.Forms.Form

    ' yueword runs On Error Resume Next, so its queries may not capture a local or Me: the
    ' values that they use are kept here, and set where they were declared.
    Private Shared gzentth, head, prestyle, prestyle2, prehdrstyle As String
    ''' <summary>
    ''' These fields are Shared, so one copy serves every instance of the form. Each call reassigns
    ''' only the fields of the header or footer branch it takes, so the fields of the other branch
    ''' keep values from an earlier call.
    ''' </summary>
    Private Shared prefer, nowfer, prerela, nowrela, prefer2, nowfer2, prerela2, nowrela2, prehdr, nowhdr, prehdrrela, nowhdrrela, gzhen, gztol, prehdrrela2, nowhdrrela2 As XElement
    ''' <summary>
    ''' Scores the open worddoc against the key file for stunum and stores the result. It closes
    ''' worddoc, so any code that still needs the open document must run before it.
    ''' </summary>
    Private Sub yueword()
        On Error Resume Next

        ' keyDoc, keyParts and keyBody are the key, whose elements carry fen attributes with the
        ' points for each check. stuDoc, stuParts and stuBody are the student document.
        Dim keyDoc As XDocument = XDocument.Load(appPath & "ti\" & stunum & "WORD4.xxx")
        ' Each pkg:part is one part of the package. The queries below search all parts at once and
        ' keep whichever part holds the element they ask for.
        Dim keyParts = keyDoc.<pkg:package>.<pkg:part>

        worddoc.SaveAs(FileName:=appPath & "word1.xml", FileFormat:=Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatFlatXML)
        worddoc.Close()

        ' XDocument.Load throws on a missing or unreadable file. Under On Error Resume Next the
        ' failing Dim then leaves stuDoc as Nothing, which the next test catches.
        Dim stuDoc As XDocument = XDocument.Load(appPath & "word1.xml")
        ' Without the student's saved document nothing can be marked, so the score stays as it was.
        If stuDoc Is Nothing Then Exit Sub
        Dim stuParts = stuDoc.<pkg:package>.<pkg:part>
        Dim score As Single = 0

        ' keyBody and stuBody are the direct children of w:body (paragraphs, tables, body sectPr).
        ' Queries built on them reach only those children and the paths named from them.
        Dim keyBody = keyParts.<pkg:xmlData>.<w:document>.<w:body>.Elements()
        Dim stuBody = stuParts.<pkg:xmlData>.<w:document>.<w:body>.Elements()
        ' pand and pando hold every w:cols anywhere in the main document that has a w:num
        ' attribute. The test below compares only the first of each, because .@w:num on a sequence
        ' reads the first element's attribute.
        Dim pand = From item In stuParts.<pkg:xmlData>.<w:document>...<w:cols> Where item.@w:num IsNot Nothing
        Dim pando = From item In keyParts.<pkg:xmlData>.<w:document>...<w:cols> Where item.@w:num IsNot Nothing
        If pand IsNot Nothing And pando IsNot Nothing Then
            ' Columns match when both documents have at least one numbered w:cols and the first
            ' ones carry the same w:num, for example 2 and 2. The points come from the fen on the
            ' key's body-level sectPr cols.
            If pand.Count > 0 And pando.Count > 0 And pand.@w:num = pando.@w:num Then
                score = score + CSng(keyParts.<pkg:xmlData>.<w:document>.<w:body>.<w:sectPr>.<w:cols>.@fen)
            End If
        End If

        ' Any student w:cols with w:sep="1" earns the same cols fen a second time, whether or not
        ' the column count matched.
        Dim gzna = From item In stuParts.<pkg:xmlData>.<w:document>...<w:cols> Where item.@w:sep = "1"
        If gzna.Count > 0 Then
            score = score + CSng(keyParts.<pkg:xmlData>.<w:document>.<w:body>.<w:sectPr>.<w:cols>.@fen)
        End If
        ' The key's sc/sc element chooses this check. neirong names which one runs, geshu is an
        ' expected count, and the element's own fen is the points. When neirong is neither
        ' literal, nothing is added.
        If keyDoc.<pkg:package>.<sc>.<sc>.<neirong>.FirstOrDefault.Value = "制表符" Then
            ' youre counts w:tab elements in runs that sit directly in body-level paragraphs, so
            ' tabs inside tables are not seen.
            Dim youre = (From item In stuBody.<w:r>.<w:tab> Select item).Count
            Dim zongre = CSng(keyDoc.<pkg:package>.<sc>.<sc>.<geshu>.FirstOrDefault.Value)
            ' Points grow as the student leaves fewer tabs than geshu. With geshu 4, fen 2 and one
            ' tab left, (4 - 1) * 2 / 4 = 1.5 is added. With geshu or more tabs nothing is added,
            ' and with none left the full fen is paid.
            If zongre > youre Then
                score = score + (zongre - youre) * CSng(keyDoc.<pkg:package>.<sc>.<sc>.FirstOrDefault.@fen) / zongre
            End If
        ElseIf keyDoc.<pkg:package>.<sc>.<sc>.<neirong>.FirstOrDefault.Value = "空格" Then
            ' Here youre counts xml:space attributes on the w:t of those runs, which mark text
            ' whose leading or trailing spaces are kept. The full fen is paid only when no such
            ' body-level text has one.
            Dim youre = (From item In stuBody.<w:r>.<w:t>.@xml:space Select item).Count
            If youre = 0 Then
                score = score + CSng(keyDoc.<pkg:package>.<sc>.<sc>.FirstOrDefault.@fen)
            End If
        End If
        ' gzentth is the key text to find. danentb splits the th fen evenly over geshu
        ' occurrences; for example, fen 3 and geshu 3 give 1 per occurrence.
        gzentth = keyDoc.<pkg:package>.<th>.<th>.<neirong>.FirstOrDefault.Value
        Dim zongentb = CSng(keyDoc.<pkg:package>.<th>.<th>.<geshu>.FirstOrDefault.Value)
        Dim danentb = CSng(keyDoc.<pkg:package>.<th>.<th>.@fen) / zongentb
        ' your holds every w:t, in runs directly in body-level paragraphs, whose text contains
        ' gzentth. A run that holds the text twice counts once, and text split across two runs is
        ' not found.
        Dim your = From item In stuParts.<pkg:xmlData>.<w:document>.<w:body>.<w:p>.<w:r>.<w:t> Where item.Value.Contains(gzentth) Select item
        For uu = 0 To your.Count - 1
            ' A match pays only when its run's rPr has more than two child elements. The loop has
            ' no cap, so four such matches with danentb 1 add 4 even when geshu is 3.
            If your(uu).Parent.<w:rPr>.Elements().Count > 2 Then
                score = score + danentb
            End If
        Next
        ' prezuo and totzuo count all body children, tables and sectPr included. xuhhaozuo is the
        ' 1-based position, taken from weizhi, of the paragraph to compare, counted only over
        ' children that have text runs directly under them. If weizhi is missing or not a number,
        ' CInt fails, xuhhaozuo stays 0 and no paragraph is ever picked.
        Dim prezuo As Integer = keyBody.Count
        Dim totzuo As Integer = stuBody.Count
        Dim xuhhaozuo = CInt(keyDoc.<pkg:package>.<yd>.<yd>.<w:p>.@weizhi.Trim)
        Dim gzpitzuo As Integer = 1
        Dim gzdentzuo As Integer = 1
        Dim pitgzerzuo As String = ""
        Dim dentgzerzuo As String = ""

        ' Walks the student body, numbering from 1 each child that has at least one direct run
        ' text. When the number reaches xuhhaozuo, the texts of that child's runs are joined in
        ' order and the walk stops. For example, with weizhi 2 and children text paragraph, empty
        ' paragraph, table, text paragraph, the fourth child is the one taken.
        For tz = 0 To totzuo - 1
            Dim gzden = stuBody(tz).<w:r>.<w:t>
            Dim guz = gzden.Count
            If guz > 0 Then
                Dim denyouzuo As Integer = tz
                If gzpitzuo = xuhhaozuo Then
                    For tgz = 0 To guz - 1
                        pitgzerzuo = pitgzerzuo & gzden(tgz).Value
                    Next
                    Exit For
                End If
                gzpitzuo = gzpitzuo + 1
            End If
        Next

        ' The same walk over the key body fills dentgzerzuo, so both strings come from the same
        ' position.
        For tzz = 0 To prezuo - 1
            Dim gzpit = keyBody(tzz).<w:r>.<w:t>
            Dim gzpitzui As Integer = gzpit.Count
            If gzpitzui > 0 Then
                Dim pityouzuo As Integer = tzz
                If gzdentzuo = xuhhaozuo Then
                    For tgzz = 0 To gzpitzui - 1
                        dentgzerzuo = dentgzerzuo & gzpit(tgzz).Value
                    Next
                    Exit For
                End If
                gzdentzuo = gzdentzuo + 1
            End If
        Next

        ' An empty string on either side means no paragraph reached that position, and the check
        ' pays nothing.
        If pitgzerzuo <> "" And dentgzerzuo <> "" Then
            ' Appending "12345" makes Substring(0, 5) work for texts shorter than five characters.
            ' "ab" becomes "ab123", so a student "ab" still matches a key "ab", while for longer
            ' texts only the first five characters after Trim are compared.
            If (pitgzerzuo.Trim & "12345").Substring(0, 5) = (dentgzerzuo.Trim & "12345").Substring(0, 5) Then
                score = score + CSng(keyDoc.<pkg:package>.<yd>.<yd>.<w:p>.<w:r>.<w:t>.@fen)
            End If
        End If

        ' Only drawings anchored with wp:anchor, in runs directly in body-level paragraphs, are
        ' checked. Inline pictures use wp:inline and are not reached.
        Dim innerpicgz = stuBody.<w:r>.<w:drawing>.<wp:anchor>

        If innerpicgz.Count > 0 Then
            ' Each value below is read from the first anchor on each side, so with several
            ' pictures only the first ones are compared.
            Dim toppict = keyBody.<w:r>.<w:drawing>.<wp:anchor>
            Dim pwho As String = toppict.<wp:extent>.@cx
            Dim phes As String = toppict.<wp:extent>.@cy
            Dim philzerb As String = toppict.<wp:positionH>.<wp:align>.Value
            Dim pasugzth As String = toppict.<wp:wrapThrough>.@wrapText
            Dim pass As String = toppict.<wp:wrapTight>.@wrapText

            Dim xwho As String = innerpicgz.<wp:extent>.@cx
            Dim xhes As String = innerpicgz.<wp:extent>.@cy
            Dim xialzerb As String = innerpicgz.<wp:positionH>.<wp:align>.Value
            Dim xasugzth As String = innerpicgz.<wp:wrapThrough>.@wrapText
            Dim xass As String = innerpicgz.<wp:wrapTight>.@wrapText
            ' Width and height each pay the extent fen, so matching both with fen 1 adds 2. The
            ' alignment check compares the text of positionH/align and pays the positionH fen.
            If xwho = pwho Then
                score = score + CSng(toppict.<wp:extent>.@fen)
            End If
            If xhes = phes Then
                score = score + CSng(toppict.<wp:extent>.@fen)
            End If
            If xialzerb = philzerb Then
                score = score + CSng(toppict.<wp:positionH>.@fen)
            End If
            ' The wrap checks also need the student's value to be present, so two documents that
            ' both lack wrapThrough or wrapTight earn nothing for it.
            If xasugzth = pasugzth And xasugzth IsNot Nothing Then
                score = score + CSng(toppict.<wp:wrapThrough>.@fen)
            End If
            If xass = pass And xass IsNot Nothing Then
                score = score + CSng(toppict.<wp:wrapTight>.@fen)
            End If
        End If

        ' stuBody.<w:tr> reaches the rows of tables that are direct body children. With no such
        ' row, the whole table block is skipped.
        If stuBody.<w:tr>.Count > 0 Then
            Dim tableScore As Single = 0
            ' gzparant is the first key run with non-empty text in a table-cell paragraph. Its fen
            ' sets tableScore.
            Dim gzparant = (From item In keyBody.<w:tr>.<w:tc>.<w:p>.<w:r> Where item.<w:t>.Value <> "" Select item).FirstOrDefault
            If stuBody.<w:tr>.<w:tc>.<w:p>.<w:r>.Count > 0 Then
                ' heng and zong count all cell paragraphs of those tables, empty ones included, so
                ' adding or removing a cell or a paragraph changes whether they match.
                Dim heng As Integer = stuBody.<w:tr>.<w:tc>.<w:p>.Count
                Dim zong As Integer = keyBody.<w:tr>.<w:tc>.<w:p>.Count
                ' xiang is every non-empty run in the student's cells. Its .<w:t>.Value reads only
                ' the first of them, which is compared after Trim with the key's first.
                Dim xiang = From item In stuBody.<w:tr>.<w:tc>.<w:p>.<w:r> Where item.<w:t>.Value <> "" Select item
                If xiang.<w:t>.Count > 0 Then
                    If xiang.<w:t>.Value.Trim = gzparant.<w:t>.Value.Trim Then
                        ' Each payment is half the key fen; for example, fen 2 gives 1. It is paid
                        ' here, again when the cell paragraph counts match, and again when the
                        ' student table has no row height, so up to 3 in total. tableScore stays 0
                        ' when the first texts differ, so the other two payments then add nothing.
                        tableScore = CSng(gzparant.@fen) / 2
                    End If
                    score = score + tableScore
                End If
                If heng = zong Then
                    score = score + tableScore
                End If
            End If
            ' Vertical alignment compares only the first cell on each side that has tcPr/vAlign.
            ' If neither side has one, both values are Nothing, which VB string = treats as equal.
            Dim gzvalign As String = keyBody.<w:tr>.<w:tc>.<w:tcPr>.<w:vAlign>.@w:val
            If stuBody.<w:tr>.<w:tc>.<w:tcPr>.<w:vAlign>.@w:val = gzvalign Then
                score = score + CSng(keyBody.<w:tr>.<w:tc>.<w:tcPr>.<w:vAlign>.@fen)
            End If
            ' Row height compares the trHeight of the last trPr found on each side, which is in
            ' the last row only when that row has a trPr.
            If stuBody.<w:tr>.<w:trPr>.<w:trHeight>.Count > 0 Then
                Dim gzheight As String = keyBody.<w:tr>.<w:trPr>.LastOrDefault.<w:trHeight>.@w:val
                If stuBody.<w:tr>.<w:trPr>.LastOrDefault.<w:trHeight>.@w:val = gzheight Then
                    score = score + CSng(keyBody.<w:tr>.<w:trPr>.LastOrDefault.<w:trHeight>.@fen)
                End If
            Else
                score = score + tableScore
            End If
        End If

        ' These checks run only when some body-level paragraph mark has rFonts in its pPr/rPr. The
        ' key font and size are read from a paragraph mark's rPr, the student's from a run's rPr,
        ' and the points come from the fen on the key run's rPr elements.
        If stuBody.<w:pPr>.<w:rPr>.<w:rFonts>.Count > 0 Then
            Dim gzjc As String = keyBody.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
            Dim gzfont As String = keyBody.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:eastAsia
            Dim gzsize As String = keyBody.<w:pPr>.<w:rPr>.<w:sz>.FirstOrDefault.@w:val
            Dim gzbefore As String = keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:before
            Dim gzafter As String = keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:afterLines
            If stuBody.<w:pPr>.<w:jc>.Count > 0 Then
                Dim tojc As String = stuBody.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                If gzjc = tojc Then
                    score = score + CSng(keyBody.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                End If
            End If
            If stuBody.<w:r>.<w:rPr>.<w:rFonts>.Count > 0 Then
                Dim tofont As String = stuBody.<w:r>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:eastAsia
                If gzfont = tofont Then
                    score = score + CSng(keyBody.<w:r>.<w:rPr>.<w:rFonts>.FirstOrDefault.@fen)
                End If
            End If
            If stuBody.<w:r>.<w:rPr>.<w:sz>.Count > 0 Then
                Dim tosize As String = stuBody.<w:r>.<w:rPr>.<w:sz>.FirstOrDefault.@w:val
                If gzsize = tosize Then
                    score = score + CSng(keyBody.<w:r>.<w:rPr>.<w:sz>.FirstOrDefault.@fen)
                End If
            End If
            ' Spacing before and spacing after lines each pay the key's first spacing fen. Each is
            ' skipped when the student's first w:spacing lacks that attribute.
            If stuBody.<w:pPr>.<w:spacing>.Count > 0 Then
                Dim tobefore As String = stuBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:before
                If tobefore <> "" Then
                    If gzbefore = tobefore Then
                        score = score + CSng(keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@fen)
                    End If
                End If
            End If
            If stuBody.<w:pPr>.<w:spacing>.Count > 0 Then
                Dim toafter As String = stuBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:afterLines
                If toafter <> "" Then
                    If gzafter = toafter Then
                        score = score + CSng(keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@fen)
                    End If
                End If
            End If
        End If

        ' pgMar and pgSz are reached through keyBody and stuBody because the body-level sectPr is
        ' one of the body's children. A sectPr inside a paragraph is not read.
        Dim gzleft As String = keyBody.<w:pgMar>.@w:left
        Dim gzright As String = keyBody.<w:pgMar>.@w:right
        Dim gztop As String = keyBody.<w:pgMar>.@w:top
        Dim gzbottom As String = keyBody.<w:pgMar>.@w:bottom
        Dim gzwidth As String = keyBody.<w:pgSz>.@w:w
        Dim toleft As String = stuBody.<w:pgMar>.@w:left
        Dim toright As String = stuBody.<w:pgMar>.@w:right
        Dim totop As String = stuBody.<w:pgMar>.@w:top
        Dim tobottom As String = stuBody.<w:pgMar>.@w:bottom
        Dim towidth As String = stuBody.<w:pgSz>.@w:w
        ' A margin pays only when the key's value is not 1800 (left, right) or 1440 (top, bottom)
        ' and the student's value equals it, and each margin pays the same pgMar fen. With fen 1,
        ' a matched key left of 1440 and a matched key right of 1800 add 1. Page width pays
        ' without such an exclusion.
        If gzleft <> "1800" And gzleft = toleft Then
            score = score + CSng(keyBody.<w:pgMar>.@fen)
        End If
        If gzright <> "1800" And gzright = toright Then
            score = score + CSng(keyBody.<w:pgMar>.@fen)
        End If
        If gztop <> "1440" And gztop = totop Then
            score = score + CSng(keyBody.<w:pgMar>.@fen)
        End If
        If gzbottom <> "1440" And gzbottom = tobottom Then
            score = score + CSng(keyBody.<w:pgMar>.@fen)
        End If
        If gzwidth = towidth Then
            score = score + CSng(keyBody.<w:pgSz>.@fen)
        End If

        ' head is the w:type that header and footer references must carry: "first" when type2
        ' equals the literal below, otherwise "even". A reference of any other type is never
        ' checked.
        head = ""
        If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<type2>.Value.Trim = "首页不同" Then
            head = "first"
        Else
            head = "even"
        End If

        ' leixing chooses the branch: the two footer passes when it equals the literal, otherwise
        ' the header block. The header check after this If runs in either case.
        If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<leixing>.Value.Trim = "页脚" Then
            ' A reference is resolved in three steps. Its r:id is found as an Id in a
            ' Relationships part, its Target names a file, and the part whose pkg:name is "/word/"
            ' & Target holds the content; for example, r:id rId8 gives Target footer2.xml, which
            ' gives part /word/footer2.xml. The key side is resolved only when the student has a
            ' reference of type head.
            prefer = (From item In stuBody...<w:footerReference> Where item.@w:type = head).FirstOrDefault
            nowfer = (From item In keyBody...<w:footerReference> Where item.@w:type = head).FirstOrDefault
            If prefer IsNot Nothing Then
                prerela = (From item In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where prefer.@r:id = item.@Id).FirstOrDefault
                nowrela = (From item In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where nowfer.@r:id = item.@Id).FirstOrDefault
                Dim prepart = (From item In stuDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & prerela.@Target).FirstOrDefault
                Dim nowpart = (From item In keyDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & nowrela.@Target).FirstOrDefault
                ' Footer content is looked up under a top-level content control first
                ' (w:sdt/w:sdtContent/w:p). When the footer has no top-level w:sdt, the sdtContent
                ' of controls inside paragraphs is used instead, and .<w:r> on it then reaches the
                ' runs inside the control.
                If prepart.<pkg:xmlData>.<w:ftr>.Count > 0 Then
                    Dim nowfoot = nowpart.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If nowpart.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        nowfoot = nowpart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:sdt>.<w:sdtContent>
                    End If
                    Dim prefoot = prepart.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If prepart.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        prefoot = prepart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:sdt>.<w:sdtContent>
                    End If
                    ' The text check compares the first w:t on each side and pays that key w:t's
                    ' fen.
                    Dim nowtext As String = nowfoot.<w:r>.<w:t>.FirstOrDefault.Value
                    Dim nowscript As String = ""
                    ' nowscript is the key's field instruction text, taken from a direct run or
                    ' from a content control one level deeper.
                    If nowfoot.<w:r>.<w:instrText>.Count > 0 Then
                        nowscript = nowfoot.<w:r>.<w:instrText>.FirstOrDefault.Value
                    Else
                        nowscript = nowfoot.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                    End If
                    Dim prealign As String = ""
                    If prefoot.<w:r>.<w:t>.Count > 0 Then
                        Dim pretext As String = prefoot.<w:r>.<w:t>.FirstOrDefault.Value
                        If nowtext = pretext Then
                            score = score + CSng(nowfoot.<w:r>.<w:t>.FirstOrDefault.@fen)
                        End If
                    End If
                    ' The field instruction is compared only when the fen of the key's first text
                    ' converts to 0. A key therefore scores either the footer text or its field.
                    If CSng(nowfoot.<w:r>.<w:t>.FirstOrDefault.@fen) = 0 Then
                        If prefoot.<w:r>.<w:instrText>.Count > 0 Then
                            Dim prescript As String = ""
                            If prefoot.<w:r>.<w:instrText>.Count > 0 Then
                                prescript = prefoot.<w:r>.<w:instrText>.FirstOrDefault.Value
                            Else
                                prescript = prefoot.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                            End If
                            If nowscript = prescript Then
                                score = score + CSng(nowfoot.<w:r>.<w:instrText>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                    ' geshi chooses alignment checks when it equals the literal below, and font
                    ' checks on rFonts w:ascii otherwise.
                    If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim = "对齐格式" Then
                        ' The key alignment comes from the content paragraph when it has jc, and
                        ' otherwise from the footer's direct paragraph. The student alignment is
                        ' then compared twice, from its content paragraph and from its direct
                        ' paragraph, and each match pays, so one footer can add two fen.
                        If nowfoot.<w:pPr>.<w:jc>.Count > 0 Then
                            prealign = nowfoot.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If prefoot.<w:pPr>.<w:jc>.Count > 0 Then
                                Dim prejc As String = prefoot.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                If prealign = prejc Then
                                    score = score + CSng(nowfoot.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                End If
                            End If
                        Else
                            prealign = nowpart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If prefoot.<w:pPr>.<w:jc>.Count > 0 Then
                                Dim prejc2 As String = prefoot.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                If prealign = prejc2 Then
                                    score = score + CSng(nowpart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                End If
                            End If
                        End If
                        If prepart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 And nowpart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                            Dim prejc3 As String = prepart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If prealign = prejc3 Then
                                score = score + CSng(nowpart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                            End If
                        End If
                    Else
                        ' Font checks follow the same shape. The key's w:ascii comes from the
                        ' content paragraph mark, or else from the direct paragraph, and is
                        ' matched at both student places; each match pays the content paragraph's
                        ' rPr fen.
                        If nowfoot.<w:pPr>.<w:rPr>.Count > 0 Then
                            prealign = nowfoot.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        Else
                            prealign = nowpart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        End If
                        If prefoot.<w:pPr>.<w:rPr>.Count > 0 Then
                            Dim prefont As String = prefoot.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If prealign = prefont Then
                                score = score + CSng(nowfoot.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                        If prepart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.Count > 0 Then
                            Dim prefont2 As String = prepart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If prealign = prefont2 Then
                                score = score + CSng(nowfoot.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                End If
            End If
            ' The second pass resolves the same head-type footer again into separate shared fields
            ' and scores it with its own rules. Content falls back to the footer's direct
            ' paragraphs, and the student's alignment can come from the paragraph's style. Its
            ' payments add to those of the first pass.
            prefer2 = (From item In stuBody...<w:footerReference> Where item.@w:type = head).FirstOrDefault
            nowfer2 = (From item In keyBody...<w:footerReference> Where item.@w:type = head).FirstOrDefault
            If prefer2 IsNot Nothing Then
                prerela2 = (From item In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where prefer2.@r:id = item.@Id).FirstOrDefault
                nowrela2 = (From item In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where nowfer2.@r:id = item.@Id).FirstOrDefault
                Dim prepart2 = (From item In stuDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & prerela2.@Target).FirstOrDefault
                Dim nowpart2 = (From item In keyDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & nowrela2.@Target).FirstOrDefault
                If prepart2.<pkg:xmlData>.<w:ftr>.Count > 0 Then
                    Dim prefoot2 = prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        prefoot2 = prepart2.<pkg:xmlData>.<w:ftr>.<w:p>
                    End If
                    Dim nowfoot2 = nowpart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If nowpart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        nowfoot2 = nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>
                    End If
                    Dim prealign2 As String = ""
                    Dim nowalign2 As String = ""
                    Dim nowtext2 As String = nowfoot2.<w:r>.<w:t>.FirstOrDefault.Value
                    If prefoot2.<w:r>.<w:t>.Count > 0 Then
                        Dim pretext2 As String = prefoot2.<w:r>.<w:t>.FirstOrDefault.Value
                        If nowtext2 = pretext2 Then
                            score = score + CSng(nowfoot2.<w:r>.<w:t>.FirstOrDefault.@fen)
                        End If
                    End If
                    If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim = "对齐格式" Then
                        ' When the student footer has a top-level content control whose paragraph
                        ' has pPr but no jc, the alignment comes from the style named by pStyle in
                        ' the student's styles part. The key takes jc from its control or else its
                        ' direct paragraph. A non-empty match pays the key jc fen plus the ymyj
                        ' fen.
                        If prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count > 0 Then
                            If prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.Count > 0 Then
                                If prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.Count = 0 Then
                                    prestyle = prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:pStyle>.FirstOrDefault.@w:val
                                    Dim prestyledef = (From item In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where item.@w:styleId = prestyle).FirstOrDefault
                                    prealign2 = prestyledef.<w:pPr>.<w:jc>.@w:val
                                Else
                                    prealign2 = prepart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                End If
                                If nowpart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count > 0 Then
                                    nowalign2 = nowpart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                    If nowalign2 = prealign2 And prealign2 <> "" Then
                                        score = score + CSng(nowpart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.@fen)
                                        score = score + CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                    End If
                                ElseIf nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                                    nowalign2 = nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                    If nowalign2 = prealign2 And prealign2 <> "" Then
                                        score = score + CSng(nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                        score = score + CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                    End If
                                End If
                            End If
                        Else
                            ' Without a top-level control, the student's direct paragraph gives
                            ' the alignment from jc, or else from its pStyle's style. alignfound
                            ' is False when it has neither, and then nothing is paid.
                            Dim alignfound As Boolean = True
                            If prepart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count = 0 Then
                                If prepart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:pStyle>.Count > 0 Then
                                    prestyle2 = prepart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:pStyle>.FirstOrDefault.@w:val
                                    Dim prestyledef2 = (From item In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where item.@w:styleId = prestyle2).FirstOrDefault
                                    prealign2 = prestyledef2.<w:pPr>.<w:jc>.@w:val
                                Else
                                    alignfound = False
                                End If
                            Else
                                prealign2 = prepart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            End If
                            If alignfound Then
                                If nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                                    nowalign2 = nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                    If nowalign2 = prealign2 And prealign2 <> "" Then
                                        score = score + CSng(nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                    End If
                                End If
                                ' This pays the ymyj fen on the same condition as the test above,
                                ' because in this path nowalign2 is set only there.
                                If nowalign2 = prealign2 And prealign2 <> "" Then
                                    score = score + CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                End If
                            End If
                        End If
                    Else
                        ' Font checks read w:ascii as in the first pass, comparing the key value
                        ' with the student's content paragraph mark and then its direct paragraph,
                        ' and each match pays.
                        If nowfoot2.<w:pPr>.<w:rPr>.Count > 0 Then
                            nowalign2 = nowfoot2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        Else
                            nowalign2 = nowpart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        End If
                        If prefoot2.<w:pPr>.<w:rPr>.Count > 0 Then
                            prealign2 = prefoot2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If nowalign2 = prealign2 Then
                                score = score + CSng(nowfoot2.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                        If prepart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.Count > 0 Then
                            prealign2 = prepart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If nowalign2 = prealign2 Then
                                score = score + CSng(nowfoot2.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' The header branch mirrors the first footer pass but takes paragraphs directly under
            ' w:hdr, with no content-control fallback for content.
            prehdr = (From item In stuBody...<w:headerReference> Where item.@w:type = head).FirstOrDefault
            nowhdr = (From item In keyBody...<w:headerReference> Where item.@w:type = head).FirstOrDefault
            If prehdr IsNot Nothing Then
                prehdrrela = (From item In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where prehdr.@r:id = item.@Id).FirstOrDefault
                nowhdrrela = (From item In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where nowhdr.@r:id = item.@Id).FirstOrDefault
                Dim prehdrpart = (From item In stuDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & prehdrrela.@Target).FirstOrDefault
                Dim nowhdrpart = (From item In keyDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & nowhdrrela.@Target).FirstOrDefault
                If prehdrpart.<pkg:xmlData>.<w:hdr>.Count > 0 Then
                    Dim nowhdrp = nowhdrpart.<pkg:xmlData>.<w:hdr>.<w:p>
                    Dim prehdrp = prehdrpart.<pkg:xmlData>.<w:hdr>.<w:p>
                    Dim nowhdrtext As String = nowhdrp.<w:r>.<w:t>.FirstOrDefault.Value
                    Dim nowhdralign As String = ""
                    If prehdrp.<w:r>.<w:t>.Count > 0 Then
                        Dim prehdrtext As String = prehdrp.<w:r>.<w:t>.FirstOrDefault.Value
                        If nowhdrtext = prehdrtext Then
                            score = score + CSng(nowhdrp.<w:r>.<w:t>.FirstOrDefault.@fen)
                        End If
                    End If
                    ' scriptfound is False when the key header paragraph has neither a direct
                    ' field instruction nor a content control, and then no field check is made.
                    ' The student side is read only from direct runs.
                    Dim nowhdrscript As String = ""
                    Dim scriptfound As Boolean = True
                    If nowhdrp.<w:r>.<w:instrText>.Count > 0 Then
                        nowhdrscript = nowhdrp.<w:r>.<w:instrText>.FirstOrDefault.Value
                    ElseIf nowhdrp.<w:sdt>.Count > 0 Then
                        nowhdrscript = nowhdrp.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                    Else
                        scriptfound = False
                    End If
                    If scriptfound Then
                        If prehdrp.<w:r>.<w:instrText>.Count > 0 Then
                            Dim prehdrscript As String = ""
                            If prehdrp.<w:r>.<w:instrText>.Count > 0 Then
                                prehdrscript = prehdrp.<w:r>.<w:instrText>.FirstOrDefault.Value
                            Else
                                prehdrscript = prehdrp.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                            End If
                            If nowhdrscript = prehdrscript Then
                                score = score + CSng(nowhdrp.<w:r>.<w:instrText>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                    ' Both student alignment reads use the w:hdr/w:p path, so one matching
                    ' alignment pays both the paragraph jc fen and the part jc fen.
                    If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim = "对齐格式" Then
                        If nowhdrp.<w:pPr>.<w:jc>.Count > 0 Then
                            nowhdralign = nowhdrp.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        Else
                            nowhdralign = nowhdrpart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        End If
                        If prehdrp.<w:pPr>.<w:jc>.Count > 0 Then
                            Dim prehdralign As String = prehdrp.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If nowhdralign = prehdralign Then
                                score = score + CSng(nowhdrp.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                            End If
                        End If
                        If prehdrpart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                            Dim prehdralign2 As String = prehdrpart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If nowhdralign = prehdralign2 Then
                                score = score + CSng(nowhdrpart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                            End If
                        End If
                    Else
                        ' Font checks pay once here, from the rFonts w:ascii of the paragraph
                        ' mark.
                        If nowhdrp.<w:pPr>.<w:rPr>.Count > 0 Then
                            nowhdralign = nowhdrp.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        Else
                            nowhdralign = nowhdrpart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        End If
                        If prehdrp.<w:pPr>.<w:rPr>.Count > 0 Then
                            Dim prehdrfont As String = prehdrp.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If nowhdralign = prehdrfont Then
                                score = score + CSng(nowhdrp.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' This header check uses head again and needs a reference of type head in both documents.
        ' Parts are resolved the same way as above.
        gzhen = (From item In stuBody...<w:headerReference> Where item.@w:type = head).FirstOrDefault
        gztol = (From item In keyBody...<w:headerReference> Where item.@w:type = head).FirstOrDefault
        If gzhen IsNot Nothing And gztol IsNot Nothing Then
            prehdrrela2 = (From item In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where gzhen.@r:id = item.@Id).FirstOrDefault
            nowhdrrela2 = (From item In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements() Where gztol.@r:id = item.@Id).FirstOrDefault
            Dim prehdrpart2 = (From item In stuDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & prehdrrela2.@Target).FirstOrDefault
            Dim nowhdrpart2 = (From item In keyDoc.<pkg:package>.<pkg:part> Where item.@pkg:name = "/word/" & nowhdrrela2.@Target).FirstOrDefault
            If prehdrpart2.<pkg:xmlData>.<w:hdr>.Count > 0 Then
                ' .Value on nowhdrt and prehdrt reads only the first w:t of each header. A
                ' non-empty match pays that w:t's fen plus the ymyj fen.
                Dim prehdrp2 = prehdrpart2.<pkg:xmlData>.<w:hdr>.<w:p>
                Dim nowhdrp2 = nowhdrpart2.<pkg:xmlData>.<w:hdr>.<w:p>
                Dim prehdrt = prehdrp2.<w:r>.<w:t>
                Dim nowhdrt = nowhdrp2.<w:r>.<w:t>
                If nowhdrt.Value = prehdrt.Value And prehdrt.Value <> "" Then
                    score = score + CSng(nowhdrt.@fen)
                    score = score + CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                End If
                Dim prehdralign3 As String = ""
                Dim nowhdralign3 As String = ""
                ' When the student paragraph has pPr without jc, the alignment falls back to the
                ' style named by pStyle, as in the second footer pass. When geshi is not the
                ' literal and both paragraph marks have rPr, the first rFonts w:ascii values are
                ' compared instead.
                If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim = "对齐格式" Then
                    If prehdrp2.<w:pPr>.Count > 0 Then
                        If prehdrp2.<w:pPr>.<w:jc>.Count = 0 Then
                            prehdrstyle = prehdrp2.<w:pPr>.<w:pStyle>.FirstOrDefault.@w:val
                            Dim prehdrstyledef = (From item In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where item.@w:styleId = prehdrstyle).FirstOrDefault
                            prehdralign3 = prehdrstyledef.<w:pPr>.<w:jc>.@w:val
                        Else
                            prehdralign3 = prehdrp2.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        End If
                        nowhdralign3 = nowhdrp2.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        If nowhdralign3 = prehdralign3 And prehdralign3 <> "" Then
                            score = score + CSng(nowhdrp2.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                        End If
                    End If
                ElseIf nowhdrp2.<w:pPr>.<w:rPr>.Count > 0 And prehdrp2.<w:pPr>.<w:rPr>.Count > 0 Then
                    nowhdralign3 = nowhdrp2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                    prehdralign3 = prehdrp2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                    If nowhdralign3 = prehdralign3 And prehdralign3 <> "" Then
                        score = score + CSng(nowhdrp2.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                    End If
                End If
            End If
        End If

        ' The style with styleId "a" is compared only when some student style has rFonts in its
        ' rPr. Its east-Asian font, size, first-line indent and line spacing each pay the fen on
        ' the key's matching element.
        If stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style>.<w:rPr>.<w:rFonts>.Count > 0 Then
            Dim gzstyle = (From item In keyDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where item.@w:styleId = "a").FirstOrDefault
            Dim tostyle = (From item In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where item.@w:styleId = "a").FirstOrDefault
            Dim gzeastasia As String = gzstyle.<w:rPr>.<w:rFonts>.@w:eastAsia
            Dim gzsz As String = gzstyle.<w:rPr>.<w:sz>.@w:val
            Dim gzfirstline As String = gzstyle.<w:pPr>.<w:ind>.@w:firstLine
            Dim gzline As String = gzstyle.<w:pPr>.<w:spacing>.@w:line
            Dim toeastasia As String = tostyle.<w:rPr>.<w:rFonts>.@w:eastAsia
            Dim tosz As String = tostyle.<w:rPr>.<w:sz>.@w:val
            Dim tofirstline As String = tostyle.<w:pPr>.<w:ind>.@w:firstLine
            Dim toline As String = tostyle.<w:pPr>.<w:spacing>.@w:line
            If gzeastasia = toeastasia Then
                score = score + CSng(gzstyle.<w:rPr>.<w:rFonts>.@fen)
            End If
            If gzsz = tosz Then
                score = score + CSng(gzstyle.<w:rPr>.<w:sz>.@fen)
            End If
            If gzfirstline = tofirstline Then
                score = score + CSng(gzstyle.<w:pPr>.<w:ind>.@fen)
            End If
            If gzline = toline Then
                score = score + CSng(gzstyle.<w:pPr>.<w:spacing>.@fen)
            End If
        End If

        ' The total is clamped to 0 through 30; for example, 31.5 becomes 30 and -1 becomes 0.
        If score > 30 Then
            score = 30
        End If
        If score < 0 Then
            score = 0
        End If

        ' score.ToString formats the value in the current culture, for example 12.5. doyueword is
        ' set True whenever the method gets past the early Exit Sub.
        pz.<confige>.<word>.Value = score.ToString
        doyueword = True
    End Sub
End Class
