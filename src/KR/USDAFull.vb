' Shows and edits a file of fixed 126-byte food records beside the program, as a panel with a
' lookup box, a nine-row scrolling list and a one-row nutrient table. The constructor opens the
' file with a reader and a writer on one stream, counts the records and fills the list from record
' 1. Scrolling calls drawUSDA, which loads nine rows and remembers their record numbers in
' usdarecordsx. Selecting a row calls USDAupdate, which reads that record's values into FoodSel
' and the table. Typing in LookUp runs a binary search on description prefixes, which moves the
' scroll bar and selects the found row, and public methods append, overwrite or read records by
' one-based number.
Imports System.IO

Namespace KR
Public Class USDAFull
    Inherits Panel
    Public Event doClipCopy(ByVal tData As String)
    Friend WithEvents RecordScroll As VScrollBar
    Friend WithEvents Desc As TextBoxPlus
    Friend WithEvents Port As TextBoxPlus
    Friend WithEvents LookUp As TextBoxPlus
    Friend WithEvents MainLabel As Label
    Friend WithEvents USDADetail As ListView
    Friend WithEvents USDARecords As ListView
    Friend WithEvents ip1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents PopMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ShopMenu As System.Windows.Forms.MenuItem
    Friend WithEvents ClipCopyMenu As System.Windows.Forms.MenuItem
    Friend WithEvents sep1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Maps each list row (0 to 8) to the one-based record number it shows; drawUSDA fills it, and
    ''' USDAupdate and USDAlookup read it for the selected row.
    ''' </summary>
    Dim usdarecordsx(10) As Integer
    Dim mymodid As Integer
    ''' <summary>
    ''' 1 when the food file opened and 0 otherwise; every file method checks it first and returns
    ''' without touching the stream when it is 0.
    ''' </summary>
    Dim FileOpen As Integer
    Dim mSpeed As Integer
    ''' <summary>
    ''' brUSDA and bwUSDA share this one stream and so one position: each read or write seeks to its
    ''' record first, since the other object or countRecords may have moved it.
    ''' </summary>
    Dim fsUSDA As FileStream
    Dim brUSDA As BinaryReader
    Dim bwUSDA As BinaryWriter
    ''' <summary>
    ''' Record count from the file length over 126; it sets the scroll range and the upper bound of
    ''' lookups.
    ''' </summary>
    Dim maxnum As Integer
    ''' <summary>
    ''' Holds the values of the selected record; USDAupdate fills it and the copy menu sends its
    ''' ProcString.
    ''' </summary>
    Dim FoodSel As FoodItem
    ''' <summary>
    ''' Builds the panel in order: open the file, count records, lay out the controls, load records
    ''' 1 to 9 and attach the copy menu. If the file can't be opened, the panel is still built with
    ''' FileOpen at 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.Location = New Point(0, 0)
        Me.Size = New Size(240, 269) ' 320*400
        Dim x

        Dim lvi As ListViewItem

        FileOpen = 0
        Try
            fsUSDA = New FileStream(getmypath() & "\nmsup.dll", FileMode.Open)
            ' Text is one byte a character (Latin-1), so a padded field has the same length in bytes.
            brUSDA = New BinaryReader(fsUSDA, System.Text.Encoding.GetEncoding(28591))
            bwUSDA = New BinaryWriter(fsUSDA, System.Text.Encoding.GetEncoding(28591))
            FileOpen = 1


        Catch
            ' Any failure to open or wrap the file leaves FileOpen at 0, so later methods skip
            ' file access instead of throwing.
            FileOpen = 0
        End Try
        ' Counted after the open attempt because countRecords returns a fixed count when no file
        ' is open, so the scroll bar still gets a range.
        maxnum = countRecords()
        FoodSel = New FoodItem
        BackColor = Color.LightSteelBlue

        Desc = New TextBoxPlus
        Desc.Top = 33
        Desc.Left = 4
        Desc.Height = 32
        ' Widths of Width - 23 leave room on the right for the 16-pixel scroll bar placed at Width
        ' - 20.
        Desc.Width = Width - 23
        Desc.Locked = True
        Desc.Multiline = True
        Desc.TextAlign = HorizontalAlignment.Center
        Desc.BackColor = Color.AliceBlue
        Desc.Font = New Font("Tahoma", 8.25, FontStyle.Bold)
        Controls.Add(Desc)

        LookUp = New TextBoxPlus
        LookUp.Top = 4
        LookUp.Left = 4
        LookUp.Height = 22
        LookUp.Width = 67
        LookUp.Multiline = False
        LookUp.InputPanel = inpobject
        LookUp.BackColor = Color.AliceBlue
        LookUp.Font = New Font("Tahoma", 9, FontStyle.Bold)
        LookUp.ForeColor = Color.Firebrick
        Controls.Add(LookUp)

        MainLabel = New Label
        MainLabel.Top = 2
        MainLabel.Left = 76
        MainLabel.Height = 27
        MainLabel.Width = 129
        MainLabel.Font = New Font("Tahoma", 9, FontStyle.Bold)
        MainLabel.TextAlign = ContentAlignment.TopCenter
        MainLabel.Text = "Nutrition Tables"
        Controls.Add(MainLabel)

        Port = New TextBoxPlus
        Port.Top = 64
        Port.Left = 4
        Port.Height = 16
        Port.Width = Width - 23
        Port.Locked = True
        Port.Multiline = True
        Port.TextAlign = HorizontalAlignment.Center
        Port.BackColor = Color.AliceBlue
        Port.Font = New Font("Tahoma", 8.25, FontStyle.Bold)
        Controls.Add(Port)

        USDADetail = New System.Windows.Forms.ListView
        USDADetail.Location = New Point(4, 79)
        USDADetail.Size = New Size(Width - 23, 47)
        Controls.Add(USDADetail)
        USDADetail.Font = New Font("Tahoma", 8.25, FontStyle.Regular)

        USDADetail.Columns.Add("Cal", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Fat", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Cho", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Sod", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Crb", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Fib", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Pro", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Sug", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Sat", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Mon", 35, HorizontalAlignment.Center)
        USDADetail.Columns.Add("Pol", 35, HorizontalAlignment.Center)
        ' The twelfth column has zero width, so the FoodSel.Refu value is kept in the row but not
        ' seen.
        USDADetail.Columns.Add("Ref", 0, HorizontalAlignment.Center)
        USDADetail.View = View.Details
        USDADetail.HeaderStyle = ColumnHeaderStyle.Clickable
        ' One row with its text plus eleven subitems gives a cell for each of the twelve columns;
        ' USDAupdate only rewrites these cells, so the row must exist before it runs.
        lvi = New ListViewItem
        lvi.Text = ""
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        lvi.SubItems.Add("")
        USDADetail.Items.Add(lvi)

        USDARecords = New System.Windows.Forms.ListView
        USDARecords.Location = New Point(4, 125) ' y orig = 140
        USDARecords.Size = New Size(Width - 23, 141) ' ht orig = 126
        Controls.Add(USDARecords)
        USDARecords.Font = New Font("Tahoma", 8.25, FontStyle.Regular)
        USDARecords.Columns.Add("Descripion", 400, HorizontalAlignment.Left)
        USDARecords.View = View.Details
        USDARecords.HeaderStyle = ColumnHeaderStyle.None
        USDARecords.FullRowSelect = True
        USDARecords.MultiSelect = False
        ' Nine empty rows form the fixed page that drawUSDA rewrites; lookupcheck and the scroll
        ' range both assume this count.
        For x = 1 To 9
            usdarecordsx(x) = 0
            lvi = New ListViewItem
            lvi.Text = ""
            USDARecords.Items.Add(lvi)
        Next
        RecordScroll = New VScrollBar
        RecordScroll.Location = New Point(Width - 20, 33)
        RecordScroll.Size = New Size(16, Height - 36)
        ' With LargeChange 9, the scroll bar reaches at most Maximum - 8, so the top row never
        ' starts past the last full page; lookupcheck uses the same bound.
        RecordScroll.LargeChange = 9
        RecordScroll.Maximum = maxnum
        RecordScroll.Minimum = 1
        RecordScroll.Value = 1
        Controls.Add(RecordScroll)
        ' No row is selected yet, so this call returns at once; drawUSDA(1) then loads records 1
        ' to 9.
        USDAupdate()
        drawUSDA(1)
        mSpeed = 5
        PopMenu = New System.Windows.Forms.ContextMenu
        Me.ClipCopyMenu = New System.Windows.Forms.MenuItem
        PopMenu.MenuItems.Add(Me.ClipCopyMenu)

        Me.ClipCopyMenu.Text = "Copy Ingredient to Clipboard"
        USDARecords.ContextMenu = PopMenu
    End Sub
    ''' <summary>
    ''' Draws a one-pixel bevel just inside the edge: light on the left and top, dark on the right
    ''' and bottom.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Create graphics objects.
        Dim dc As Graphics = e.Graphics
        Dim tPen As New Pen(Color.Black)
        ' Draw a line.
        tPen.Color = Color.AliceBlue
        dc.DrawLine(tPen, 1, Me.Height - 2, 1, 1)
        dc.DrawLine(tPen, 1, 1, Me.Width - 2, 1)
        tPen.Color = Color.SteelBlue
        dc.DrawLine(tPen, Me.Width - 2, 1, Me.Width - 2, Me.Height - 2)
        dc.DrawLine(tPen, Me.Width - 2, Me.Height - 2, 1, Me.Height - 2)
        tPen.Dispose()
    End Sub
    ''' <summary>
    ''' Each edit runs a new lookup; when RegFlg is 0, text longer than one character shows a
    ''' message and no search is run.
    ''' </summary>
    Private Sub LookUp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles LookUp.TextChanged
        If RegFlg = 0 Then
            If LookUp.Text.Length > 1 Then
                MsgBox("Only 1 character lookup allowed in demo mode." & vbCrLf & vbCrLf & _
                "Contact www.vendor.example to register")
                Exit Sub
            End If

        End If
        lookupcheck(LookUp.Text)
    End Sub

    ''' <summary>
    ''' Selecting a row, by hand or from lookupcheck, refreshes the description, portion and
    ''' nutrient row.
    ''' </summary>
    Private Sub USDARecords_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles USDARecords.SelectedIndexChanged
        USDAupdate()
    End Sub

    ''' <summary>
    ''' Scrolling reloads the nine rows starting at the new value, and that reload also refreshes
    ''' the details.
    ''' </summary>
    Private Sub RecordScroll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecordScroll.ValueChanged
        drawUSDA(RecordScroll.Value)
    End Sub
    ''' <summary>
    ''' Finds tx and scrolls so the found record is on screen and selected; setting
    ''' RecordScroll.Value fires drawUSDA and selecting a row fires USDAupdate. Empty text or no
    ''' file leaves the view unchanged.
    ''' </summary>
    Private Sub lookupcheck(ByVal tx As String)
        If tx = "" Then Exit Sub
        If FileOpen = 0 Then Exit Sub
        Dim matchrec As Long
        Dim maxscroll As Integer
        ' The list shows nine rows. For matches near the end, the scroll stops at maxnum - 8 and
        ' the matching row is picked within the page. Example: maxnum 10713 and match 10711 give
        ' scroll value 10705 and row 6.
        maxscroll = maxnum - 8
        matchrec = USDAlookup(tx)
        If matchrec > maxscroll Then
            RecordScroll.Value = maxscroll
            ' The row index is the record's offset from the top of the last page, at most 8
            ' because matchrec never exceeds maxnum.
            USDARecords.Items(CInt(matchrec - maxscroll)).Selected = True
        Else
            RecordScroll.Value = matchrec
            USDARecords.Items(0).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Binary search, over records assumed sorted by description, for one whose description starts
    ''' with targstr, ignoring case. It starts at the selected row's record, or near the middle when
    ''' none is selected. It returns the record it stopped on: the match, or else the last record
    ''' probed. LookUp turns black on a match and red otherwise, and the result is 0 when no file is
    ''' open.
    ''' </summary>
    Public Function USDAlookup(ByVal targstr As String) As Long
        Dim cnt As Long
        Dim testrec As Long
        Dim df As String
        Dim bot, top, lastbot, lasttop, lasttest, ftest As Long

        ftest = 0
        If FileOpen = 0 Then Exit Function
        top = maxnum
        bot = 1
        If USDARecords.SelectedIndices.Count = 0 Then
            ' For example, 10713 / 2 gives 5356.5, which Visual Basic rounds to even when storing
            ' it in a Long, so the first probe is record 5356.
            testrec = maxnum / 2
        Else
            testrec = usdarecordsx(USDARecords.SelectedIndices(0))
        End If

        lasttest = 0
        lasttop = 0
        lastbot = 0
        Do
            getUSDArecord(testrec)
            ' getUSDArecord has placed the stream at the record start, so this reads the padded
            ' description field.
            df = brUSDA.ReadString
            ' Only the first Len(targstr) characters are compared, both uppercased, so "AP"
            ' matches a description starting "Ap" or "ap".
            If Mid(df, 1, Len(targstr)).ToUpper = targstr.ToUpper Then
                ftest = testrec
                LookUp.ForeColor = Color.FromArgb(0, 0, 0)
                Exit Do
            Else
                ' When the bounds and the probe are the same as on the last pass, the search can't
                ' narrow further, so it stops here as a miss.
                If lasttop = top And lastbot = bot And lasttest = testrec Then
                    ftest = testrec
                    LookUp.ForeColor = Color.FromArgb(255, 0, 0)
                    Exit Do
                End If
                lasttop = top
                lastbot = bot
                lasttest = testrec

                ' A target sorting after the probe raises bot to it and probes halfway up.
                ' Otherwise top drops to the probe and the next probe is one below the middle,
                ' kept at 1 or above.
                If (targstr.ToUpper > Mid(df, 1, Len(targstr)).ToUpper) Then
                    bot = testrec
                    testrec = (top - bot) / 2 + bot
                Else
                    top = testrec
                    testrec = top - ((top - bot) / 2) - 1
                    If testrec < 1 Then
                        testrec = 1
                    End If
                End If
                ' A probe outside the current bounds also ends the search as a miss.
                If testrec > top Or testrec < bot Then
                    ftest = testrec
                    LookUp.ForeColor = Color.FromArgb(255, 0, 0)
                    Exit Do
                End If
            End If
            cnt = cnt + 1
            ' After 26 unmatched probes, a message is shown and the last probe is returned as a
            ' miss.
            If cnt > 25 Then
                MsgBox("Too Much")
                ftest = testrec
                LookUp.ForeColor = Color.FromArgb(255, 0, 0)
                Exit Do
            End If
        Loop
        USDAlookup = ftest ' returns true result
    End Function
    ''' <summary>
    ''' Loads the record behind the selected row into FoodSel and shows it, and does nothing when no
    ''' row is selected. Values are read in file order but shown in column order, so both lists must
    ''' change together.
    ''' </summary>
    Public Sub USDAupdate()

        If USDARecords.SelectedIndices.Count = 0 Then Exit Sub
        LastMod = mymodid
        If FileOpen = 1 Then

            getUSDArecord(usdarecordsx(USDARecords.SelectedIndices(0)))
            ' Fields are space-padded, so TrimEnd drops the padding; a space is also added after
            ' each comma in the description.
            Desc.Text = Replace(brUSDA.ReadString.TrimEnd, ",", ", ")
            Port.Text = brUSDA.ReadString.TrimEnd
            FoodSel.Desc = Desc.Text
            FoodSel.Port = Port.Text
            ' The read order must match the write order in AddRecord and WriteRecord: Cal, Pro,
            ' Fat, Crb, Fib, Sug, Sod, Sat, Mono, Poly, Cho, Refu.
            FoodSel.Cal = brUSDA.ReadInt16
            FoodSel.Pro = brUSDA.ReadInt16
            FoodSel.Fat = brUSDA.ReadInt16
            FoodSel.Crb = brUSDA.ReadInt16
            FoodSel.Fib = brUSDA.ReadInt16
            FoodSel.Sug = brUSDA.ReadInt16
            FoodSel.Sod = brUSDA.ReadInt16
            FoodSel.Sat = brUSDA.ReadInt16
            FoodSel.Mono = brUSDA.ReadInt16
            FoodSel.Poly = brUSDA.ReadInt16
            FoodSel.Cho = brUSDA.ReadInt16
            FoodSel.Refu = brUSDA.ReadInt16
            ' The display order follows the column headers instead: Cal, Fat, Cho, Sod, Crb, Fib,
            ' Pro, Sug, Sat, Mon, Pol, Ref.
            USDADetail.Items(0).Text = Format(FoodSel.Cal, "")
            USDADetail.Items(0).SubItems(1).Text = Format(FoodSel.Fat, "")
            USDADetail.Items(0).SubItems(2).Text = Format(FoodSel.Cho, "")
            USDADetail.Items(0).SubItems(3).Text = Format(FoodSel.Sod, "")
            USDADetail.Items(0).SubItems(4).Text = Format(FoodSel.Crb, "")
            USDADetail.Items(0).SubItems(5).Text = Format(FoodSel.Fib, "")
            USDADetail.Items(0).SubItems(6).Text = Format(FoodSel.Pro, "")
            USDADetail.Items(0).SubItems(7).Text = Format(FoodSel.Sug, "")
            USDADetail.Items(0).SubItems(8).Text = Format(FoodSel.Sat, "")
            USDADetail.Items(0).SubItems(9).Text = Format(FoodSel.Mono, "")
            USDADetail.Items(0).SubItems(10).Text = Format(FoodSel.Poly, "")
            USDADetail.Items(0).SubItems(11).Text = Format(FoodSel.Refu, "")
        Else
            ' With no file open, getUSDArecord returns at once, and the panel shows "No File" with
            ' all values zero.
            getUSDArecord(usdarecordsx(USDARecords.SelectedIndices(0)))
            Desc.Text = "No File"
            Port.Text = ""
            FoodSel.Desc = ""
            FoodSel.Port = ""
            FoodSel.Cal = 0
            FoodSel.Pro = 0
            FoodSel.Fat = 0
            FoodSel.Crb = 0
            FoodSel.Fib = 0
            FoodSel.Sug = 0
            FoodSel.Sod = 0
            FoodSel.Sat = 0
            FoodSel.Mono = 0
            FoodSel.Poly = 0
            FoodSel.Cho = 0
            FoodSel.Refu = 0
            USDADetail.Items(0).Text = Format(FoodSel.Cal, "")
            USDADetail.Items(0).SubItems(1).Text = Format(FoodSel.Fat, "")
            USDADetail.Items(0).SubItems(2).Text = Format(FoodSel.Cho, "")
            USDADetail.Items(0).SubItems(3).Text = Format(FoodSel.Sod, "")
            USDADetail.Items(0).SubItems(4).Text = Format(FoodSel.Crb, "")
            USDADetail.Items(0).SubItems(5).Text = Format(FoodSel.Fib, "")
            USDADetail.Items(0).SubItems(6).Text = Format(FoodSel.Pro, "")
            USDADetail.Items(0).SubItems(7).Text = Format(FoodSel.Sug, "")
            USDADetail.Items(0).SubItems(8).Text = Format(FoodSel.Sat, "")
            USDADetail.Items(0).SubItems(9).Text = Format(FoodSel.Mono, "")
            USDADetail.Items(0).SubItems(10).Text = Format(FoodSel.Poly, "")
            USDADetail.Items(0).SubItems(11).Text = Format(FoodSel.Refu, "")
        End If
    End Sub
    ''' <summary>
    ''' Fills the nine rows with records st to st + 8 as "description  /  portion", stores each
    ''' row's record number in usdarecordsx, then refreshes the selected row's details. Rows past
    ''' maxnum, or every row when no file is open, are blank but still get their numbers.
    ''' </summary>
    Private Sub drawUSDA(ByVal st As Long)
        Dim c As Integer
        Dim i As Long
        Dim df As String
        Dim ex As Exception
        c = 0
        For i = st To st + 8
            If i <= maxnum And FileOpen = 1 Then
                ' Record n starts at byte 126 * (n - 1); record 3, for example, starts at byte
                ' 252.
                brUSDA.BaseStream.Seek(126 * i - 126, SeekOrigin.Begin)
                Try
                    ' A failed read is ignored and the row keeps its previous text.
                    USDARecords.Items(c).Text = (brUSDA.ReadString.TrimEnd) & "  /  " & brUSDA.ReadString.TrimEnd
                Catch ex
                End Try
            Else
                USDARecords.Items(c).Text = ""
            End If

            usdarecordsx(c) = i
            c = c + 1
        Next
        USDAupdate()
    End Sub
    Private Function getmypath() As String
        getmypath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function
    ''' <summary>
    ''' Places the shared stream at the start of one-based record trec for the caller's next reads;
    ''' a number below 1, or no file, leaves the position where it was.
    ''' </summary>
    Private Sub getUSDArecord(ByVal trec As Long)
        If trec < 1 Or FileOpen = 0 Then Exit Sub
        brUSDA.BaseStream.Seek(126 * trec - 126, SeekOrigin.Begin)
    End Sub
    ''' <summary>
    ''' Counts records as the file length over 126, so 1349838 bytes gives 10713. It leaves the
    ''' stream at the end, so callers must seek before reading.
    ''' </summary>
    Function countRecords() As Integer
        If FileOpen = 0 Then
            countRecords = 10713
            Exit Function
        End If
        brUSDA.BaseStream.Seek(0, SeekOrigin.End)
        countRecords = brUSDA.BaseStream.Position / 126
    End Function

    ''' <summary>
    ''' Raises doClipCopy with the selected food's ProcString, unless its Record is -1.
    ''' </summary>
    Private Sub ClipCopyMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipCopyMenu.Click
        If FoodSel.Record = -1 Then Exit Sub
        RaiseEvent doClipCopy(FoodSel.ProcString)
    End Sub

    ''' <summary>
    ''' Appends one record at the end of the file and flushes it. This method leaves maxnum and the
    ''' scroll range as they were.
    ''' </summary>
    Public Sub AddRecord(ByVal tdesc As String, ByVal tport As String, ByVal tcal As Int16, ByVal tpro As Int16, ByVal tfat As Int16, ByVal tcrb As Int16, ByVal tfib As Int16, ByVal tsug As Int16, ByVal tsod As Int16, ByVal tfatsat As Int16, ByVal tfatmono As Int16, ByVal tfatpoly As Int16, ByVal tcho As Int16, ByVal tref As Int16)

        If FileOpen = 0 Then Exit Sub

        bwUSDA.BaseStream.Seek(0, SeekOrigin.End)
        ' Each string is written with a one-byte length prefix, so a 60-character description
        ' takes 61 bytes, the portion 41, and twelve Int16 values 24: 61 + 41 + 24 = 126. Longer
        ' text is cut to the padded width.
        bwUSDA.Write(tdesc.PadRight(60, Chr(32)).Substring(0, 60))
        bwUSDA.Write(tport.PadRight(40, Chr(32)).Substring(0, 40))
        bwUSDA.Write(tcal)
        bwUSDA.Write(tpro)
        bwUSDA.Write(tfat)
        bwUSDA.Write(tcrb)
        bwUSDA.Write(tfib)
        bwUSDA.Write(tsug)
        bwUSDA.Write(tsod)
        bwUSDA.Write(tfatsat)
        bwUSDA.Write(tfatmono)
        bwUSDA.Write(tfatpoly)
        bwUSDA.Write(tcho)
        bwUSDA.Write(tref)
        bwUSDA.Flush()

    End Sub
    ''' <summary>
    ''' Overwrites one-based record trec in place with the same layout as AddRecord; a number below
    ''' 1, or no file, writes nothing.
    ''' </summary>
    Public Sub WriteRecord(ByVal trec As Integer, ByVal tdesc As String, ByVal tport As String, ByVal tcal As Int16, ByVal tpro As Int16, ByVal tfat As Int16, ByVal tcrb As Int16, ByVal tfib As Int16, ByVal tsug As Int16, ByVal tsod As Int16, ByVal tfatsat As Int16, ByVal tfatmono As Int16, ByVal tfatpoly As Int16, ByVal tcho As Int16, ByVal tref As Int16)

        If trec < 1 Or FileOpen = 0 Then Exit Sub

        bwUSDA.BaseStream.Seek(126 * trec - 126, SeekOrigin.Begin)
        bwUSDA.Write(tdesc.PadRight(60, Chr(32)).Substring(0, 60))
        bwUSDA.Write(tport.PadRight(40, Chr(32)).Substring(0, 40))
        bwUSDA.Write(tcal)
        bwUSDA.Write(tpro)
        bwUSDA.Write(tfat)
        bwUSDA.Write(tcrb)
        bwUSDA.Write(tfib)
        bwUSDA.Write(tsug)
        bwUSDA.Write(tsod)
        bwUSDA.Write(tfatsat)
        bwUSDA.Write(tfatmono)
        bwUSDA.Write(tfatpoly)
        bwUSDA.Write(tcho)
        bwUSDA.Write(tref)
        bwUSDA.Flush()


    End Sub
    ''' <summary>
    ''' Rewrites only the 61-byte description field of record trec; the portion and values after it
    ''' keep their bytes.
    ''' </summary>
    Public Sub WriteReg(ByVal trec As Integer, ByVal tdesc As String)

        If trec < 1 Or FileOpen = 0 Then Exit Sub

        bwUSDA.BaseStream.Seek(126 * trec - 126, SeekOrigin.Begin)
        bwUSDA.Write(tdesc.PadRight(60, Chr(32)).Substring(0, 60))
        bwUSDA.Flush()


    End Sub
    ''' <summary>
    ''' Returns the trimmed description and portion of record trec and the first Int16 after them,
    ''' the Cal slot. The ByRef arguments are left unchanged when trec is below 1 or no file is
    ''' open.
    ''' </summary>
    Public Sub ReadRecord(ByVal trec As Integer, ByRef tdesc As String, ByRef tport As String, ByRef tstat As Int16)
        If trec < 1 Or FileOpen = 0 Then Exit Sub
        brUSDA.BaseStream.Seek(126 * trec - 126, SeekOrigin.Begin)
        tdesc = brUSDA.ReadString.TrimEnd
        tport = brUSDA.ReadString.TrimEnd
        tstat = brUSDA.ReadInt16
    End Sub
    ''' <summary>
    ''' Returns the first Int16 of record countRecords() - 1, the second-to-last record. With 10713
    ''' records, that is record 10712 at byte 1349586, and the result is Nothing when no file is
    ''' open.
    ''' </summary>
    Public Function ReadPID()
        Dim tcal As Int16
        Dim tslot As Integer
        Dim df, dp As String
        If FileOpen = 0 Then Exit Function
        ' countRecords seeks to the end of the file, so the Seek below must come after it.
        tslot = countRecords() - 1
        brUSDA.BaseStream.Seek(126 * tslot - 126, SeekOrigin.Begin)
        df = brUSDA.ReadString.TrimEnd
        dp = brUSDA.ReadString.TrimEnd
        tcal = brUSDA.ReadInt16
        ReadPID = tcal
    End Function
    ''' <summary>
    ''' Stores tpid in the slot ReadPID reads, after blanking that record's description and portion;
    ''' the record's other eleven values keep their bytes.
    ''' </summary>
    Public Function WritePID(ByVal tpid As Int16)
        Dim tslot As Integer
        Dim tdesc As String
        Dim tport As String
        If FileOpen = 0 Then Exit Function
        tslot = countRecords() - 1

        tdesc = ""
        tport = ""
        bwUSDA.BaseStream.Seek(126 * tslot - 126, SeekOrigin.Begin)
        bwUSDA.Write(tdesc.PadRight(60, Chr(32)))
        bwUSDA.Write(tport.PadRight(40, Chr(32)))

        bwUSDA.Write(tpid)

    End Function
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The food file stays open while the panel lives, so it is flushed and let go with it.
        If disposing And FileOpen = 1 Then bwUSDA.Close()
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
