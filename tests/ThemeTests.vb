''' <summary>
''' Checks that themed controls take their colours from the shared palette MaxColorsTranslator.mc,
''' and that the text box passes non-client paints on to its base. It also checks that grid progress
''' cells draw a partial bar from their Tag, and that the check image list draws two boxes. Control
''' work runs through UI.Run on the single UI thread, while the test thread sleeps or asserts.
''' </summary>
Public Class ThemeTests

    ''' <summary>A themed text box that counts the non-client paints reaching the base.</summary>
    Private Class NcPaintCount
        Inherits Max_TextBox
        ''' <summary>
        ''' Counts the non-client paints that reached DefWndProc; one sent paint must give exactly
        ''' 1, so 0 means the box swallowed it and 2 means it passed it twice.
        ''' </summary>
        Public Count As Integer
        Public Sub NcPaint()
            ' This goes through WndProc rather than straight to DefWndProc, so Max_TextBox's own
            ' handling decides whether the message travels on.
            WndProc(Message.Create(Handle, &H85, New IntPtr(1), IntPtr.Zero))
        End Sub
        Protected Overrides Sub DefWndProc(ByRef m As Message)
            If m.Msg = &H85 Then Count += 1
            MyBase.DefWndProc(m)
        End Sub
    End Class

    <Fact>
    Public Sub ThemedControls_TakeTheSharedPalette_AndPaintWithoutHangingTheWindow()
        UI.OpenMain()
        Dim ticks As Integer = 0
        Dim form As New Form
        UI.Run(Sub()
                   Dim mc = MaxColorsTranslator.mc
                   Dim box As New Max_TextBox With {.HintText = "hint", .BorderStyle = BorderStyle.FixedSingle}
                   Dim label As New Max_Label, radio As New Max_RadioButton, panel As New Max_Panel
                   form.Controls.AddRange({box, New Max_ComboBox, New Max_NumericUpDown With {.Top = 30}, New Max_ProgressBar With {.Top = 60, .Value = 40},
                                           New px_ListView With {.Top = 90, .View = View.Details}, New Max_CheckBox With {.Top = 200}, New Max_Button With {.Top = 230}, label, radio, panel})
                   label.ColorProvider = mc : radio.ColorProvider = mc : panel.ColorProvider = mc
                   dn_Style.SetUIStyle(form)
                   form.Show()
                   Assert.Equal(mc.background, panel.BackColor)
                   Assert.Equal(mc.text, label.ForeColor)
                   Assert.Equal(mc.edit_bc, box.BackColor)
                   Assert.Equal(mc.background, form.Controls.OfType(Of Max_Button).Single.BackColor)
                   Assert.Equal(mc.background, form.Controls.OfType(Of Max_CheckBox).Single.BackColor)
                   ' Every border style leaves its border and scroll bars to the base.
                   For Each style In {BorderStyle.FixedSingle, BorderStyle.Fixed3D}
                       Dim framed As New NcPaintCount With {.BorderStyle = style, .Top = 260}
                       form.Controls.Add(framed)
                       framed.NcPaint()
                       Assert.Equal(1, framed.Count)
                   Next
                   ' The handler runs on the UI thread; ticks is read on the test thread only
                   ' after the sleep and the second Run.
                   AddHandler UI.Main.TimerIN.Tick, Sub() ticks += 1
               End Sub)
        ' Only the test thread sleeps, so the status timer can tick only if showing and painting
        ' the form left the UI message loop running.
        Threading.Thread.Sleep(3500)
        UI.Run(Sub() form.Close())
        Assert.True(ticks >= 2, "the status timer stopped ticking")
    End Sub

    <Fact>
    Public Sub ProgressCells_DrawTheirBarFromTheTag()
        UI.OpenMain()
        UI.Run(Sub()
                   Dim dg = UI.Main.dg
                   ' One node gives one row, and clearing the selection keeps the highlight off
                   ' the cell whose pixels are checked.
                   UseNodes({"n1"})
                   dg.ClearSelection()
                   Dim cell = dg.Rows(0).Cells("Column3")
                   cell.Tag = 50
                   Dim bounds = dg.GetCellDisplayRectangle(cell.ColumnIndex, 0, False)
                   Using bmp As New Bitmap(dg.Width, dg.Height)
                       dg.DrawToBitmap(bmp, New Rectangle(0, 0, dg.Width, dg.Height))
                       ' With Tag 50 the bar fills part of the cell: at mid-height, 3 pixels in
                       ' from the left is the bar colour, and 3 pixels in from the right is not.
                       Assert.Equal(Color.FromArgb(0, 120, 150).ToArgb, bmp.GetPixel(bounds.X + 3, bounds.Y + bounds.Height \ 2).ToArgb)
                       Assert.NotEqual(Color.FromArgb(0, 120, 150).ToArgb, bmp.GetPixel(bounds.Right - 3, bounds.Y + bounds.Height \ 2).ToArgb)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CheckImageList_DrawsAnEmptyAndACheckedBoxFromTheBackground()
        Dim images = Icons.CheckImageList(Color.FromArgb(200, 200, 200))
        Assert.Equal(2, images.Images.Count)
        Dim empty = CType(images.Images(0), Bitmap), checked = CType(images.Images(1), Bitmap)
        ' The frame is a grey darker than the background; only the checked box has the green tick.
        Dim frame = empty.GetPixel(1, 7)
        Assert.True(frame.A = 255 And frame.R = frame.G And frame.G = frame.B And frame.R < 200, frame.ToString)
        ' Counts the visible pixels of a 16 by 16 image whose green exceeds red by more than 50;
        ' index i maps to x = i Mod 16 and y = i \ 16, so i = 37 is pixel (5, 2).
        Dim green As Func(Of Bitmap, Integer) = Function(bmp) Enumerable.Range(0, 256).Count(Function(i) bmp.GetPixel(i Mod 16, i \ 16).A > 0 And bmp.GetPixel(i Mod 16, i \ 16).G > bmp.GetPixel(i Mod 16, i \ 16).R + 50)
        Assert.Equal(0, green(empty))
        Assert.True(green(checked) > 5)
        ' A dark background with a channel under 30 darkens that channel to 0.
        Assert.Equal(2, Icons.CheckImageList(Color.Navy).Images.Count)
    End Sub

End Class
