' Marks the PowerPoint question of an exam by comparing the student's presentation with an answer
' key, both read as flat XML packages of pkg:part elements. The open presentation is saved as XML
' and closed. Then its images, slide titles and body text, a hyperlink, custom animations, a named
' shape, slide transitions and the theme are each compared with the matching part of the key.
' Every match adds the points held in a fen attribute of the key's element, so the key alone sets
' the weights. The total is capped to 0–15 and written into the shared pz settings, and the
' overall total is recomputed from the five section scores.
Imports System.Xml
Imports Microsoft.Office.Interop.PowerPoint

Imports Microsoft.Office.Core
Imports <xmlns:pkg="http://schemas.microsoft.com/office/2006/xmlPackage">
Imports <xmlns:rel="http://schemas.openxmlformats.org/package/2006/relationships">
Imports <xmlns:p="http://schemas.openxmlformats.org/presentationml/2006/main">
Imports <xmlns:a="http://schemas.openxmlformats.org/drawingml/2006/main">
Imports <xmlns:mc="http://schemas.openxmlformats.org/markup-compatibility/2006">
Imports <xmlns:p14="http://schemas.microsoft.com/office/powerpoint/2010/main">


Partial Public Class 考试界面
    Inherits System.Windows.Forms.Form


    ' yueppt runs On Error Resume Next, so its queries may not capture a local or Me: the
    ' values that they use are kept here, and set where they were declared.
    Private Shared imageNo, slideNo As Integer
    ''' <summary>
    ''' Each check below reads its points from the key and adds them to zhun; fen1 only carries one
    ''' award at a time and is overwritten before each use.
    ''' </summary>
    Private Sub yueppt()
        On Error Resume Next

        ' The answer key for this student is a package whose elements hold the expected values
        ' plus a fen attribute with the points each is worth.
        Dim doc1 = XDocument.Load(appPath & "ti\" & stunum & "PPT4.xxx")
        Dim part1 = doc1.<pkg:package>.<pkg:part>
        Dim zhun As Single = 0


        ' Saving as an XML presentation gives one pkg:package document shaped like the key, so the
        ' same part-name queries work on both.
        pptpre.SaveAs(appPath & "ppt1.xml", PpSaveAsFileType.ppSaveAsXMLPresentation, MsoTriState.msoTriStateMixed)

        ' The student's presentation is closed here, after it has been saved, so pptpre is closed
        ' from this point on.
        pptpre.Close()

        Dim doc2 = XDocument.Load(appPath & "ppt1.xml")
        ' Without the student's saved presentation nothing can be marked, so the score stays as it was.
        If doc2 Is Nothing Then Exit Sub
        ' From here on, part1 is the key and part2 the student.
        Dim part2 = doc2.<pkg:package>.<pkg:part>

        Dim fen1 As Single = 0

        '*****************************************************************************
        'ppt基本要求，图片
        '*****************************************************************************

        For imageNo = 1 To 3
            ' Part names join "image1" with the loop number, so the three checks look at
            ' image11.jpeg, image12.jpeg and image13.jpeg.
            Dim xml1 = (From xx In part1 _
                                               Where xx.@pkg:name = "/ppt/media/image1" & imageNo & ".jpeg"
                       Select xx)

            Dim xml = (From xx In part2 _
                                               Where xx.@pkg:name = "/ppt/media/image1" & imageNo & ".jpeg"
                       Select xx)

            ' An image scores only when the student's package has that part.
            If xml.Count > 0 Then
                ' Reading an attribute from a sequence takes the first Relationship's Target, so
                ' only the first relationship in each part is compared.
                If xml.<pkg:xmlData>.<rel:Relationships>.<rel:Relationship>.@Target = xml1.<pkg:xmlData>.<rel:Relationships>.<rel:Relationship>.@Target Then
                    ' The points come from the key's last Relationship, which may be a different
                    ' element from the one whose Target was compared.
                    fen1 = xml1.<pkg:xmlData>.<rel:Relationships>.<rel:Relationship>.LastOrDefault.@fen
                    zhun += fen1
                End If

            End If
        Next

        ' In this loop the names swap: xml1 is the student's slide and xml0 the key's.
        For slideNo = 1 To 3
            Dim xml1 = (From xx In part2 _
                                               Where xx.@pkg:name = "/ppt/slides/slide" & slideNo & ".xml"
                       Select xx).FirstOrDefault


            ' A slide missing from the student's file scores nothing for any of its checks.
            If xml1 IsNot Nothing Then

                Dim xml0 = (From xx In part1 _
                                               Where xx.@pkg:name = "/ppt/slides/slide" & slideNo & ".xml"
                           Select xx).FirstOrDefault


                ' list1 holds the key's shapes and list2 the student's; shapes are matched by
                ' their position in the shape tree, not by name.
                Dim list1 = xml0.<pkg:xmlData>.<p:sld>.<p:cSld>.<p:spTree>.<p:sp>
                Dim list2 = xml1.<pkg:xmlData>.<p:sld>.<p:cSld>.<p:spTree>.<p:sp>
                Dim count1 = list1.Count
                Dim count2 = list2.Count
                ' Body text is compared only over shapes both slides have; for example, a key with
                ' 4 shapes and a student slide with 3 give min1 = 3, so shapes 1 and 2 are
                ' checked.
                Dim min1 = IIf(count1 > count2, count2, count1)

                ' The loop runs once, for shape 0, which is taken as the title.
                For bug1 As Integer = 0 To 0
                    Dim wen11 = list1(bug1).<p:txBody>.<a:p>.<a:r>
                    Dim wen12 = list2(bug1).<p:txBody>.<a:p>.<a:r>
                    Dim num11 = wen11.Count
                    Dim num12 = wen12.Count
                    Dim zen11 As String = ""
                    Dim zen12 As String = ""
                    ' Text runs are joined, so a title split into several runs still matches the
                    ' key's text as a whole.
                    For bug2 As Integer = 0 To num11 - 1
                        zen11 += wen11(bug2).<a:t>.Value
                    Next

                    For bug3 As Integer = 0 To num12 - 1
                        zen12 += wen12(bug3).<a:t>.Value
                    Next
                    '标题质量
                    If zen11 <> "" And zen11 = zen12 Then
                        ' The points are the fen of the key title's first paragraph.
                        fen1 = list1(bug1).<p:txBody>.<a:p>.@fen
                        zhun += fen1


                    End If
                Next


                '典型文档，正文
                Dim wenq = "" : Dim wenz = "" : Dim bfen As Single = 0
                ' Body shapes start at index 1, after the title.
                For bug2 As Integer = 1 To min1 - 1
                    Dim wen11 = list1(bug2).<p:txBody>.<a:p>.<a:r>
                    Dim wen12 = list2(bug2).<p:txBody>.<a:p>.<a:r>
                    Dim num11 = wen11.Count
                    Dim num12 = wen12.Count
                    Dim zen11 As String = ""
                    Dim zen12 As String = ""
                    For bug3 As Integer = 0 To num11 - 1
                        zen11 += wen11(bug3).<a:t>.Value
                    Next

                    wenq += zen11

                    For bug4 As Integer = 0 To num12 - 1
                        zen12 += wen12(bug4).<a:t>.Value
                    Next

                    wenz += zen12
                    ' Each compared key shape adds its points to bfen, but they are only awarded
                    ' all together.
                    bfen += CSng(list1(bug2).<p:txBody>.<a:p>.@fen)

                Next

                ' All body text is judged as one joined string: one differing shape loses the
                ' points of every shape, and an empty student body scores nothing.
                If wenz <> "" And wenq = wenz Then
                    zhun += bfen
                End If
                '******************超链接，第一张幻灯片********************

                If slideNo = 1 Then
                    ' Across all shapes of slide 1, only the first hyperlink found in each file is
                    ' compared, by its action.
                    If list2.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.Count > 0 Then
                        If list2.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.@action = list1.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.@action Then
                            fen1 = list1.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.@fen
                            zhun += fen1

                        End If
                    End If

                End If
                '********自定义动画********************
                If slideNo = 2 Or slideNo = 3 Then
                    ' The long path leads to the first effect's time node in the click sequence;
                    ' both files must have one before anything is compared.
                    If xml1.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.Count > 0 And xml0.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.Count > 0 Then

                        ' Node type and preset ID are scored separately, and each adds the same
                        ' fen from the key's node, so a fully matching effect earns it twice.
                        If xml1.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@nodeType = xml0.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@nodeType Then
                            fen1 = xml0.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@fen
                            zhun += fen1

                        End If

                        If xml1.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@presetID = xml0.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@presetID Then
                            fen1 = xml0.<pkg:xmlData>.<p:sld>.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@fen
                            zhun += fen1

                        End If
                    End If

                    '************图片位置*****************
                    Dim list3 = xml0.<pkg:xmlData>.<p:sld>.<p:cSld>.<p:spTree>.<p:sp>.<p:nvSpPr>.<p:cNvPr>
                    Dim list4 = xml1.<pkg:xmlData>.<p:sld>.<p:cSld>.<p:spTree>.<p:sp>.<p:nvSpPr>.<p:cNvPr>
                    If list4.Count >= 3 And list3.Count >= 3 Then
                        ' Despite the heading, placement is not compared: the check needs at least
                        ' three shapes in each slide and a shape named PresentationID in both.
                        Dim wae = From xe In list4 Where xe.@name = "PresentationID" Select xe
                        If wae.Count > 0 Then
                            Dim poo = From xe In list3 Where xe.@name = "PresentationID" Select xe
                            If poo.Count > 0 Then
                                fen1 = poo.@fen
                                zhun += fen1

                            End If
                        End If
                    End If
                End If


                '****************************动画****************************

                Dim list5 = xml1.<pkg:xmlData>.<p:sld>.<mc:AlternateContent>.<mc:Choice>.<p:transition>
                Dim list6 = xml0.<pkg:xmlData>.<p:sld>.<mc:AlternateContent>.<mc:Choice>.<p:transition>

                If list5.Count = 0 Or list6.Count = 0 Then
                Else
                    Dim count11 = list5.Count
                    ' Each pass compares the first elements of list5 and list6, so the same result
                    ' is added once per transition element in the student's slide.
                    For bug5 As Integer = 0 To count11 - 1
                        If list5.Elements().Count > 0 Then
                            ' A transition matches when its p14:dur and the name of its first
                            ' child element, which is the effect kind, agree with the key.
                            If list6.@p14:dur = list5.@p14:dur And list6.Elements().FirstOrDefault.Name.ToString = list5.Elements().FirstOrDefault.Name.ToString Then
                                fen1 = list6.@fen
                                zhun += fen1

                            End If
                        End If
                    Next
                End If

            End If

        Next

        '*****************************************************************************
        'PPT美化模板，文件中存在
        '*****************************************************************************
        Dim mb = part2.<pkg:xmlData>.<a:theme>.FirstOrDefault
        ' Only the first theme part in each package is compared, by its name attribute.
        If mb IsNot Nothing Then
            Dim mb1 = part1.<pkg:xmlData>.<a:theme>.FirstOrDefault
            If mb1.@name = mb.@name Then
                fen1 = mb1.@fen
                zhun += fen1

            End If
        End If


        ' The section is capped at 15 points, and a score at or below 0.5 is zeroed, so 0.5
        ' becomes 0 while 0.6 stays.
        If zhun > 15 Then : zhun = 15 : End If
        If zhun <= 0.5 Then : zhun = 0 : End If

        ' The score is stored as text in the shared pz settings, then read back below as one of
        ' the five section scores.
        pz.<confige>.<ppt>.Value = zhun.ToString
        Dim mold = pz.<confige>.<zongfen>
        Dim zonggf As Single = CSng(pz.<confige>.<panduan>.FirstOrDefault.Value) + CSng(pz.<confige>.<xuanze>.FirstOrDefault.Value) + CSng(pz.<confige>.<word>.FirstOrDefault.Value) + CSng(pz.<confige>.<excel>.FirstOrDefault.Value) + CSng(pz.<confige>.<ppt>.FirstOrDefault.Value)

        ' For example, sections of 10, 20, 15, 12 and 8 give a zongfen of 65.
        mold.Value = zonggf.ToString
        ' Marks PowerPoint marking as done and shows progress at 80.
        doyueppt = True
        ProgressBar1.Visible = True
        ProgressBar1.Value = 80
    End Sub
End Class
