' Prints one page for the student selected in the grid: four labelled identity fields at the top,
' then a ruled table with one line per row of the shared table veritablosuogrenciarama, which is
' held in basla.geneldegiskenler. The identity fields come from that table's DefaultView at the
' grid's selected index, while the table body walks the table's Rows collection. Every position is
' built from solbosluk, ustbosluk and satiraraligi plus fixed offsets, so text, horizontal rules
' and vertical rules must share the same offsets to stay aligned. The method runs as a PrintPage
' handler and needs the table filled and those three layout values set before printing starts.
Partial Public Class ogrenciarama
    Inherits System.Windows.Window

    ''' <summary>
    ''' Works in row slots: slot k sits at ustbosluk + satiraraligi * k. Slots 0 to 3 hold the
    ''' identity fields, slot 4 stays empty as a gap, slot 5 holds the group captions and slot 6 the
    ''' column captions. Data row i goes in slot 7 + i. HasMorePages is never set, so printing ends
    ''' after this page and every row is drawn on it.
    ''' </summary>
    Private Sub dokuman2_PrintPage(sender As Object, ev As System.Drawing.Printing.PrintPageEventArgs)
        ' The header reads the view row at the grid's selected index, in the grid's sort order.
        ' tekyazdirgrafikli_Click only prints once a row is selected.
        Dim bak As Integer = DataGridView1.SelectedIndex
        Dim font1 As System.Drawing.Font
        Dim font2 As System.Drawing.Font
        Dim cizgi As System.Drawing.Pen
        ' Two caption rows plus one per data row, used only to size the vertical rules. For 4 data
        ' rows it is 6, so the outer rules drop 6 * 15 = 90 units below the slot-5 rule.
        Dim satirsay As Integer = 2 + basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count

        font1 = New System.Drawing.Font("verdana", 14, System.Drawing.FontStyle.Bold)
        font2 = New System.Drawing.Font("Calibri", 8, System.Drawing.FontStyle.Regular)
        ' The same 1.8-wide pen draws every horizontal and vertical rule on the page.
        cizgi = New System.Drawing.Pen(System.Drawing.Brushes.Black, 1.8)

        ' Each identity line puts its caption at solbosluk and its value 70 units to the right.
        ' The four values come from view columns 5, 4, 6 and 3, in that order, in slots 0 to 3.
        ev.Graphics.DrawString("ADI SOYADI: ", font2, System.Drawing.Brushes.Black, solbosluk, ustbosluk + satiraraligi * 0)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(bak)(5).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 0)

        ev.Graphics.DrawString("NUMARASI: ", font2, System.Drawing.Brushes.Black, solbosluk, ustbosluk + satiraraligi * 1)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(bak)(4).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 1)

        ev.Graphics.DrawString("SINIFI: ", font2, System.Drawing.Brushes.Black, solbosluk, ustbosluk + satiraraligi * 2)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(bak)(6).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 2)

        ev.Graphics.DrawString("OKULU: ", font2, System.Drawing.Brushes.Black, solbosluk, ustbosluk + satiraraligi * 3)
        ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.DefaultView(bak)(3).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 70, ustbosluk + satiraraligi * 3)


        ' Group captions in slot 5 sit 20 units into 75-wide blocks that start at solbosluk + 305,
        ' 380, 455, 530, 605, 680 and 755, which are the same x offsets as the vertical block
        ' rules drawn below. The last caption sits over the wider 890–1115 block. The extra 0.5
        ' nudges the text just below the rule at slot 5.
        ev.Graphics.DrawString("TÜRKÇE", font2, System.Drawing.Brushes.Black, solbosluk + 305 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("SOSYAL", font2, System.Drawing.Brushes.Black, solbosluk + 380 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("DİN K.", font2, System.Drawing.Brushes.Black, solbosluk + 455 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("İNGİLİZCE", font2, System.Drawing.Brushes.Black, solbosluk + 523 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("MATEMATİK", font2, System.Drawing.Brushes.Black, solbosluk + 605 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("FEN B.", font2, System.Drawing.Brushes.Black, solbosluk + 667 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("TOPLAM", font2, System.Drawing.Brushes.Black, solbosluk + 751 + 20, ustbosluk + 0.5 + satiraraligi * 5)
        ev.Graphics.DrawString("SIRALAMA", font2, System.Drawing.Brushes.Black, solbosluk + 890 + 85, ustbosluk + 0.5 + satiraraligi * 5)

        ' Slot-6 captions for the first three columns. Their borders are at offsets 0, 110, 185
        ' and 305.
        ev.Graphics.DrawString("SINAV ADI", font2, System.Drawing.Brushes.Black, solbosluk + 25, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("TARİH", font2, System.Drawing.Brushes.Black, solbosluk + 110 + 20, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("YAYIN", font2, System.Drawing.Brushes.Black, solbosluk + 185 + 45, ustbosluk + 1 + satiraraligi * 6)
        ' Writes the three single-letter sub-captions for each of the seven blocks. For i = 2 the
        ' letters land at 460, 480 and 507, inside block 455–530, whose inner rules are at 475 and
        ' 495.
        For i = 0 To 6
            ev.Graphics.DrawString("D", font2, System.Drawing.Brushes.Black, solbosluk + 310 + 75 * i, ustbosluk + 1 + satiraraligi * 6)
            ev.Graphics.DrawString("Y", font2, System.Drawing.Brushes.Black, solbosluk + 330 + 75 * i, ustbosluk + 1 + satiraraligi * 6)
            ev.Graphics.DrawString("N", font2, System.Drawing.Brushes.Black, solbosluk + 357 + 75 * i, ustbosluk + 1 + satiraraligi * 6)
        Next
        ' Captions for the single 830–890 column and for the five sub-columns of the 890–1115
        ' block. That block's inner rules are at 931, 972, 1013 and 1064.
        ev.Graphics.DrawString("PUAN", font2, System.Drawing.Brushes.Black, solbosluk + 830 + 15, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("SINIF", font2, System.Drawing.Brushes.Black, solbosluk + 847 + 51, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("OKUL", font2, System.Drawing.Brushes.Black, solbosluk + 840 + 97, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("İLÇE", font2, System.Drawing.Brushes.Black, solbosluk + 843 + 138, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("İL", font2, System.Drawing.Brushes.Black, solbosluk + 829 + 204, ustbosluk + 1 + satiraraligi * 6)
        ev.Graphics.DrawString("GENEL", font2, System.Drawing.Brushes.Black, solbosluk + 870 + 203, ustbosluk + 1 + satiraraligi * 6)

        ' Rules at the tops of slots 5, 6 and 7 frame the two caption rows. Their right end is the
        ' absolute x 1140, not an offset from solbosluk. They meet the right border at solbosluk +
        ' 1115 only when solbosluk is 25.
        ev.Graphics.DrawLine(cizgi, solbosluk, ustbosluk + satiraraligi * 5, 1140, ustbosluk + satiraraligi * 5)
        ev.Graphics.DrawLine(cizgi, solbosluk, ustbosluk + satiraraligi * 6, 1140, ustbosluk + satiraraligi * 6)
        ev.Graphics.DrawLine(cizgi, solbosluk, ustbosluk + satiraraligi * 7, 1140, ustbosluk + satiraraligi * 7)
        ' With an empty table this loop is skipped and only the caption band is drawn. Rows are
        ' read in the table's stored order through Rows, so a sort or filter on the view does not
        ' change the printed body.
        For i = 0 To basla.geneldegiskenler.veritablosuogrenciarama.Rows.Count - 1
            ' Columns 0, 1 and 2 fill the first three cells. Each value sits 2 units past that
            ' cell's left border at 0, 110 or 185.
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(0).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 2, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(1).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 112, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(2).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 187, ustbosluk + 1 + satiraraligi * (7 + i))
            ' Columns 7 to 27 fill the seven blocks three at a time, at block start + 2, + 22 and
            ' + 42. For example, columns 13, 14 and 15 go at 457, 477 and 497 in the block
            ' starting at 455. Changing a block offset here means changing the matching caption
            ' and rule offsets too.
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(7).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 307, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(8).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 327, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(9).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 347, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(10).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 382, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(11).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 402, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(12).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 422, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(13).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 457, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(14).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 477, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(15).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 497, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(16).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 532, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(17).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 552, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(18).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 572, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(19).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 607, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(20).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 627, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(21).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 647, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(22).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 682, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(23).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 702, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(24).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 722, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(25).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 757, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(26).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 777, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(27).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 797, ustbosluk + 1 + satiraraligi * (7 + i))
            ' Column 28 fills the 830–890 cell. Columns 29 to 33 fill the five sub-columns of the
            ' last block, each 2 units past its left rule: 892, 933, 974, 1015 and 1066.
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(28).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 832, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(29).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 892, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(30).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 933, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(31).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 974, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(32).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 1015, ustbosluk + 1 + satiraraligi * (7 + i))
            ev.Graphics.DrawString(basla.geneldegiskenler.veritablosuogrenciarama.Rows(i)(33).ToString, font2, System.Drawing.Brushes.Black, solbosluk + 1066, ustbosluk + 1 + satiraraligi * (7 + i))

            ' Drawn at slot 8 + i, the bottom edge of this row's slot 7 + i. The rule for the last
            ' row closes the table.
            ev.Graphics.DrawLine(cizgi, solbosluk, ustbosluk + satiraraligi * (8 + i), 1140, ustbosluk + satiraraligi * (8 + i))

        Next

        ' Block borders run down from the slot-5 rule by 15 * satirsay units. The step is the
        ' fixed number 15 rather than satiraraligi, so they end on the last horizontal rule only
        ' when satiraraligi is 15. With 3 rows they drop 75 units, while the last rule lies 5 *
        ' satiraraligi below slot 5.
        ev.Graphics.DrawLine(cizgi, solbosluk, ustbosluk + satiraraligi * 5, solbosluk, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 110, ustbosluk + satiraraligi * 5, solbosluk + 110, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 185, ustbosluk + satiraraligi * 5, solbosluk + 185, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 305, ustbosluk + satiraraligi * 5, solbosluk + 305, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 380, ustbosluk + satiraraligi * 5, solbosluk + 380, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 455, ustbosluk + satiraraligi * 5, solbosluk + 455, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 530, ustbosluk + satiraraligi * 5, solbosluk + 530, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 605, ustbosluk + satiraraligi * 5, solbosluk + 605, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 680, ustbosluk + satiraraligi * 5, solbosluk + 680, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 755, ustbosluk + satiraraligi * 5, solbosluk + 755, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 830, ustbosluk + satiraraligi * 5, solbosluk + 830, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 890, ustbosluk + satiraraligi * 5, solbosluk + 890, ustbosluk + satiraraligi * 5 + 15 * satirsay)
        ev.Graphics.DrawLine(cizgi, solbosluk + 1115, ustbosluk + satiraraligi * 5, solbosluk + 1115, ustbosluk + satiraraligi * 5 + 15 * satirsay)

        ' Inner rules split each of the seven blocks into three sub-columns at +20 and +40. They
        ' start at slot 6, so the group captions in slot 5 stay undivided. They drop 15 *
        ' (satirsay - 1), one caption row less than the outer rules, so both sets end at the same
        ' height.
        ev.Graphics.DrawLine(cizgi, solbosluk + 305 + 20, ustbosluk + satiraraligi * 6, solbosluk + 305 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 305 + 40, ustbosluk + satiraraligi * 6, solbosluk + 305 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 380 + 20, ustbosluk + satiraraligi * 6, solbosluk + 380 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 380 + 40, ustbosluk + satiraraligi * 6, solbosluk + 380 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 455 + 20, ustbosluk + satiraraligi * 6, solbosluk + 455 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 455 + 40, ustbosluk + satiraraligi * 6, solbosluk + 455 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 530 + 20, ustbosluk + satiraraligi * 6, solbosluk + 530 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 530 + 40, ustbosluk + satiraraligi * 6, solbosluk + 530 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 605 + 20, ustbosluk + satiraraligi * 6, solbosluk + 605 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 605 + 40, ustbosluk + satiraraligi * 6, solbosluk + 605 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 680 + 20, ustbosluk + satiraraligi * 6, solbosluk + 680 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 680 + 40, ustbosluk + satiraraligi * 6, solbosluk + 680 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 755 + 20, ustbosluk + satiraraligi * 6, solbosluk + 755 + 20, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 755 + 40, ustbosluk + satiraraligi * 6, solbosluk + 755 + 40, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ' Four rules split the 890–1115 block into five cells. The 830–890 cell gets no inner
        ' rule.
        ev.Graphics.DrawLine(cizgi, solbosluk + 890 + 41, ustbosluk + satiraraligi * 6, solbosluk + 890 + 41, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 890 + 82, ustbosluk + satiraraligi * 6, solbosluk + 890 + 82, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 890 + 123, ustbosluk + satiraraligi * 6, solbosluk + 890 + 123, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ev.Graphics.DrawLine(cizgi, solbosluk + 890 + 174, ustbosluk + satiraraligi * 6, solbosluk + 890 + 174, ustbosluk + satiraraligi * 6 + 15 * (satirsay - 1))
        ' The fonts and pen are created anew on each page call. They are disposed here to release
        ' their GDI handles before the handler returns.
        font1.Dispose()
        font2.Dispose()
        cizgi.Dispose()
    End Sub
End Class
