''' <summary>
''' Builds a world-map report when the form loads and shows it in the viewer. The Load handler reads
''' Map_Print.xml and takes the two mode flags from the root MAP element. For each MAP2 record it
''' picks one of four Excel templates, starts a page on the numbered map sheet, places that sheet's
''' picture, and fills the template cells with the 学年, クラス, 生徒氏名1, 冊数 and 周目 values. The mode flags
''' stay in fields after the loop and select the window title by the same four-way choice. The page
''' and report are ended only once, after every record, and then the document is handed to the
''' viewer.
''' </summary>
Public Class frm_05_Map_Print1

    Dim drawing As JalvoRia.VBReport7.Xls.Drawing
    ''' <summary>
    ''' Set from School_Mode in the root element. Zero selects the first template of each pair and
    ''' the first title of each pair, and any other value selects the second.
    ''' </summary>
    Dim Txt_School_Mode As Integer
    ''' <summary>
    ''' Holds the map_image text of the current record, which the Select Case below compares against
    ''' numbers.
    ''' </summary>
    Dim txt_WK_Point As String
    Dim txt_WK_Kaisu As String
    Dim lbl_Gakunen As String
    Dim lbl_Class As String
    Dim lbl_Name As String
    Dim lbl_NameKana As String
    Dim txt_Count As String
    Dim txt_WorldCount As String
    ''' <summary>
    ''' Set from World_Travel. Zero selects the Jｒ/Jｒ2 templates and titles, and any other value
    ''' selects the Jｒ3/Jｒ4 pair.
    ''' </summary>
    Dim txt_World_Travel As Integer

    Private Sub frm_05_Map_Print1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim xml As New System.Xml.XmlDocument
        ' With no resolver, Load fetches no external DTDs or entities that the XML refers to.
        xml.XmlResolver = Nothing

        ' Clears the viewer's previous content before the new report document is assigned at the
        ' end.
        ViewerControl1.Clear()
        ' Read through file IO under the exact name frm_05_Map saved (XmlDocument.Load would drop
        ' the trailing space of the name, which only Windows drops as well).
        Using list As IO.Stream = IO.File.OpenRead(Application.StartupPath & "\Database\Map_Print.xml ")
            ' A missing file throws from OpenRead and malformed XML throws from Load. Neither is
            ' caught here, so the handler stops.
            xml.Load(list)
        End Using

        ' XML allows one root element, so this loop runs at most once. If the root is not named
        ' MAP, the loop does not run and both modes stay zero.
        Dim nodes1 As System.Xml.XmlNodeList = xml.SelectNodes("/MAP")

        For Each n As System.Xml.XmlNode In nodes1

            ' A missing child makes SelectSingleNode return Nothing, so InnerText throws.
            ' Non-numeric text makes CInt throw.
            Txt_School_Mode = CInt(n.SelectSingleNode("./School_Mode").InnerText)

            txt_World_Travel = CInt(n.SelectSingleNode("./World_Travel").InnerText)

            ' The path is absolute from the document rather than relative to n, which gives the
            ' same records because there is a single root.
            Dim nodes As System.Xml.XmlNodeList = xml.SelectNodes("/MAP/MAP2")

            For Each n2 As System.Xml.XmlNode In nodes

                txt_WK_Point = n2.SelectSingleNode("./map_image").InnerText
                lbl_Gakunen = n2.SelectSingleNode("./学年").InnerText
                lbl_Class = n2.SelectSingleNode("./クラス").InnerText
                lbl_Name = n2.SelectSingleNode("./生徒氏名1").InnerText
                lbl_NameKana = n2.SelectSingleNode("./生徒氏名1").InnerText
                txt_WorldCount = n2.SelectSingleNode("./周目").InnerText
                txt_Count = n2.SelectSingleNode("./冊数").InnerText

                ' Two flags pick among four templates. For example, World_Travel 1 with
                ' School_Mode 0 gives Jｒ3.xls.
                If txt_World_Travel = 0 Then
                    If Txt_School_Mode = 0 Then
                        XlsReport1.FileName = Application.StartupPath & "\Report\Jｒ.xls"
                    Else
                        XlsReport1.FileName = Application.StartupPath & "\Report\Jｒ2.xls"
                    End If
                Else
                    If Txt_School_Mode = 0 Then
                        XlsReport1.FileName = Application.StartupPath & "\Report\Jｒ3.xls"
                    Else
                        XlsReport1.FileName = Application.StartupPath & "\Report\Jｒ4.xls"
                    End If
                End If

                XlsReport1.ScaleMode = 6

                ' Start and File run for every record, each time after FileName has been set from
                ' that record's mode flags.
                XlsReport1.Report.Start()
                XlsReport1.Report.File()

                ' txt_WK_Point is a String compared with Integer cases, so it is converted to a
                ' number: "7" opens sheet 世界旅行7 with map07.jpg. Non-numeric text, including an
                ' empty string, throws InvalidCastException. Numbers outside 0 to 20 match no
                ' Case, so no page is started and no picture is placed.
                Select Case txt_WK_Point

                    Case 1
                        XlsReport1.Page.Start("世界旅行1", "1")

                        ' The picture is anchored to the range A14:U37 on the page just started.
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map01.jpg", 0, 0, 0, 0)
                    Case 2
                        XlsReport1.Page.Start("世界旅行2", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map02.jpg", 0, 0, 0, 0)

                    Case 3
                        XlsReport1.Page.Start("世界旅行3", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map03.jpg", 0, 0, 0, 0)

                    Case 4
                        XlsReport1.Page.Start("世界旅行4", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map04.jpg", 0, 0, 0, 0)

                    Case 5
                        XlsReport1.Page.Start("世界旅行5", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map05.jpg", 0, 0, 0, 0)

                    Case 6
                        XlsReport1.Page.Start("世界旅行6", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map06.jpg", 0, 0, 0, 0)

                    Case 7
                        XlsReport1.Page.Start("世界旅行7", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map07.jpg", 0, 0, 0, 0)

                    Case 8
                        XlsReport1.Page.Start("世界旅行8", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map08.jpg", 0, 0, 0, 0)

                    Case 9
                        XlsReport1.Page.Start("世界旅行9", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map09.jpg", 0, 0, 0, 0)

                    Case 10
                        XlsReport1.Page.Start("世界旅行10", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map10.jpg", 0, 0, 0, 0)

                    Case 11
                        XlsReport1.Page.Start("世界旅行11", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map11.jpg", 0, 0, 0, 0)

                    Case 12
                        XlsReport1.Page.Start("世界旅行12", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map12.jpg", 0, 0, 0, 0)

                    Case 13
                        XlsReport1.Page.Start("世界旅行13", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map13.jpg", 0, 0, 0, 0)

                    Case 14
                        XlsReport1.Page.Start("世界旅行14", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map14.jpg", 0, 0, 0, 0)

                    Case 15
                        XlsReport1.Page.Start("世界旅行15", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map15.jpg", 0, 0, 0, 0)

                    Case 16
                        XlsReport1.Page.Start("世界旅行16", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map16.jpg", 0, 0, 0, 0)

                    Case 17
                        XlsReport1.Page.Start("世界旅行17", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map17.jpg", 0, 0, 0, 0)

                    Case 18
                        XlsReport1.Page.Start("世界旅行18", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map18.jpg", 0, 0, 0, 0)

                    Case 19
                        XlsReport1.Page.Start("世界旅行19", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map19.jpg", 0, 0, 0, 0)

                    ' A value of 0 is handled like 20 and gives the last sheet with map20.jpg.
                    Case 20, 0
                        XlsReport1.Page.Start("世界旅行20", "1")

                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath & "\Report\map20.jpg", 0, 0, 0, 0)

                End Select

                ' Cells are addressed by their "**" names in the template. The date is the current
                ' local date as four-digit year, two-digit month and two-digit day separated by
                ' slashes.
                XlsReport1.Cell("**日付").Value = Format(Now, "yyyy/MM/dd")
                ' おめでとう is read straight from the node without a field, so a record lacking it
                ' throws here.
                XlsReport1.Cell("**おめでとう").Value = n2.SelectSingleNode("./おめでとう").InnerText
                XlsReport1.Cell("**学年").Value = lbl_Gakunen
                XlsReport1.Cell("**クラス").Value = lbl_Class
                XlsReport1.Cell("**生徒氏名1").Value = lbl_Name
                ' These writes replace the one above. The cell ends up with lbl_NameKana, or with
                ' lbl_Name when lbl_NameKana is empty; both were read from the same 生徒氏名1 node.
                If lbl_NameKana = "" Then
                    XlsReport1.Cell("**生徒氏名1").Value = lbl_Name
                Else
                    XlsReport1.Cell("**生徒氏名1").Value = lbl_NameKana
                End If

                XlsReport1.Cell("**冊数").Value = txt_Count
                XlsReport1.Cell("**周目").Value = txt_WorldCount


            Next n2

        Next n

        ' The title uses the mode values of the MAP element that was read, with the same four-way
        ' choice as the template. With no MAP element both values are zero, so the first title is
        ' used.
        If txt_World_Travel = 0 Then
            If Txt_School_Mode = 0 Then
                Me.Text = "せかいぼうけんりょこう"
            Else
                Me.Text = "世界冒険旅行"
            End If
        Else
            If Txt_School_Mode = 0 Then
                Me.Text = "せかいいさんのたび"
            Else
                Me.Text = "世界遺産の旅"
            End If
        End If
        ' The page and the report are ended once here, after every record has been written.
        XlsReport1.Page.End()
        XlsReport1.Report.End()

        ViewerControl1.ViewZoom = 100
        ' Assigning the finished document makes the viewer show it at the 100 zoom set just above.
        ViewerControl1.Document = XlsReport1.Document

    End Sub

End Class
