''' <summary>
''' Tests drive the main form through the Dialogs helpers, as a user would: each test shows the form
''' under a culture, fills or clicks controls, and answers or records the dialogs it opens.
''' Messages, which Run clears and fills, carries message box texts back for assertions. Import and
''' the destination folder are tested through the real file and folder dialogs, Create through the
''' files it writes, and ResizeBitmap directly.
''' </summary>
Public Class FormTests

    <Fact>
    Sub Start_SetsTheLabelsOfTheCulture()
        ' Show sets the thread culture before the form is built, so the labels come from that
        ' culture's resources.
        Using form = Show("de-DE")
            Assert.Equal("Importieren", form.Controls("btnImport").Text)
            Assert.Equal("Zielordner", form.Controls("btnDestFolder").Text)
            Assert.Equal("Höhe", Grid(form).Columns(2).HeaderText)
        End Using
        Using form = Show("en-US")
            Assert.Equal("Import", form.Controls("btnImport").Text)
            Assert.Equal("Resurce", Grid(form).Columns(0).HeaderText)
            Assert.Equal("Ratio fix", form.Controls("CheckBox1").Text)
        End Using
        Using form = Show("es-ES")
            Assert.Equal("Create", form.Controls("btnCreate").Text)
            Assert.Equal("Verhältniss beibehalten", form.Controls("CheckBox1").Text)
        End Using
    End Sub

    <Fact>
    Sub KeepRatio_ScalesTheOtherCell()
        Using form = Show("en-US")
            Dim grid = Dialogs.Grid(form)
            grid.Rows.Add("a.png", "a", 300, 200)
            CType(form.Controls("CheckBox1"), CheckBox).Checked = True
            ' The row starts at 300 by 200, so 150 in column 2 gives 150 × 200 / 300 = 100 in
            ' column 3.
            Edit(grid, 2, "150")
            Assert.Equal(100, grid.Item(3, 0).Value)
            ' The ratio is now 150:100, so 50 in column 3 gives 50 × 150 / 100 = 75.
            Edit(grid, 3, "50")
            Assert.Equal(75, grid.Item(2, 0).Value)

            ' Text that is not a number opens a message box, which would block the test; Run's
            ' timer notes its text and closes it, and the other cell stays at 50.
            Run(form, Sub() Edit(grid, 2, "abc"))
            Assert.Single(Messages)
            Assert.Equal(50, grid.Item(3, 0).Value)
        End Using
    End Sub

    <Fact>
    Sub Import_FillsTheGridWithTheChosenFiles()
        Dim folder = NewFolder()
        Dim table = Png(folder, "Tisch", 400, 300)
        Dim chair = Png(folder, "Stuhl", 305, 610)
        Using form = Show("en-US")
            Dim grid = Dialogs.Grid(form)
            grid.Rows.Add("old.png", "old", 1, 1)
            ' The old row is not expected afterwards, so import replaces the grid's rows rather
            ' than adding to them.
            Click(form, "btnImport", ChooseFiles(folder, "Tisch.png", "Stuhl.png"))
            ' The rows are sorted because the test does not fix the order in which the dialog
            ' returns files; each row joins path, name, column 2 (the image height) and column 3
            ' (the width).
            Dim rows = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
                Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).OrderBy(Function(r) r)
            Assert.Equal({chair & "|Stuhl|610|305", table & "|Tisch|300|400"}, rows)

            Click(form, "btnImport", Sub(dialog) Press(dialog, "Cancel"))
            ' Two data rows plus the grid's new-row line make 3, so Cancel leaves the grid as it
            ' was.
            Assert.Equal(3, grid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Sub Create_WritesThePluginFolder()
        Dim source = NewFolder()
        ' The category text becomes the name of the output folder under the startup path, so a
        ' random name keeps runs apart.
        Dim export = Path.Combine(Application.StartupPath, "Test" & Path.GetRandomFileName())
        Try
            Using form = Show("en-US")
                Dim grid = Dialogs.Grid(form)
                grid.Rows.Add(Png(source, "Stühle", 305, 610), "Stühle", 610, 305)
                grid.Rows.Add(Png(source, "Fuß", 400, 300), "Fuß", 300, 400)

                Click(form, "btnCreate")
                Assert.Equal({"Please Enter a Category!"}, Messages)

                form.Controls("txtCategory").Text = Path.GetFileName(export)
                Click(form, "btnCreate")
                Assert.EndsWith(Application.StartupPath & "\" & Path.GetFileName(export), Messages(0))
                Assert.Equal("Select all Filese and Direcorys, make a ZIP File and rename the file from .zip to .sh3f", Messages(1))
                Dim properties = File.ReadAllText(Path.Combine(export, "PluginFurnitureCatalog.properties"))
                Assert.Contains("# Based on Create2DSymbols.sh" & vbCrLf & vbCrLf & form.BasedNotes() & "id#1=2DSymbol#Stühle", properties)
                ' The row's 305 and 610 are written as 30.5 and 61, and "ü" in a file name becomes
                ' "ue".
                Assert.Contains("icon#1=/catalog/Stuehle.png" & vbCrLf & "planIcon#1=/plan/Stuehle.png" & vbCrLf &
                                "model#1=/invisibleCube.obj" & vbCrLf & "width#1=30.5" & vbCrLf & "depth#1=61" & vbCrLf, properties)
                Assert.Contains(form.create(2, "Fuß", Path.GetFileName(export), "/plan/Fuss.png", "30", "40"), properties)
                ' The plan icon is a byte-for-byte copy of the source image.
                Assert.Equal(File.ReadAllBytes(Path.Combine(source, "Stühle.png")), File.ReadAllBytes(Path.Combine(export, "plan", "Stuehle.png")))
                Using icon As New Bitmap(Path.Combine(export, "catalog", "Fuss.png"))
                    ' The 400 by 300 source becomes a 200 by 150 catalog icon.
                    Assert.Equal(New Size(200, 150), icon.Size)
                End Using
                Dim cube = New Resources.ResourceManager("SH3D_2D_Objects.Resources", GetType(frmMain).Assembly).GetObject("invisibleCube")
                Assert.Equal(cube, File.ReadAllBytes(Path.Combine(export, "invisibleCube.obj")))

                form.Controls("txtCategory").Text &= "b"
                Click(form, "btnCreate")
                Assert.EndsWith(Application.StartupPath & "\" & Path.GetFileName(export) & "b", Messages(0))

                ' A scale that is not a number ends in a single "Citical Error" message.
                form.Controls("txtScale").Text = "x"
                Click(form, "btnCreate")
                Assert.StartsWith("Citical Error", Messages.Single())
            End Using
        Finally
            ' The output folders lie under the startup path, not the temp folder, so they are
            ' removed even when an assertion fails.
            If Directory.Exists(export) Then Directory.Delete(export, True)
            If Directory.Exists(export & "b") Then Directory.Delete(export & "b", True)
        End Try
    End Sub

    <Fact>
    Sub DestFolder_IsWhereCreateWrites()
        Dim folder = NewFolder()
        Using form = Show("en-US")
            form.Controls("txtCategory").Text = "Tables"
            Click(form, "btnDestFolder", ChooseFolder(folder))
            form.Controls("txtCategory").Text = "Later"
            Click(form, "btnCreate")
            ' The file lands under "Tables", the category at the time the folder was chosen, not
            ' under "Later".
            Assert.True(File.Exists(Path.Combine(folder, "Tables", "PluginFurnitureCatalog.properties")))
        End Using
    End Sub

    <Fact>
    Sub ResizeBitmap_ScalesTheWholeImage()
        Dim image As New Bitmap(800, 600)
        Using paint = Graphics.FromImage(image)
            paint.Clear(Color.Red)
            paint.FillRectangle(Brushes.Blue, 400, 0, 400, 600)
        End Using
        Using result As Bitmap = frmMain.ResizeBitmap(image, 200)
            ' Width 200 keeps the 4:3 ratio, so the height is 150.
            Assert.Equal(New Size(200, 150), result.Size)
            ' Sampling each half shows that the whole image was scaled, not cropped.
            Assert.Equal(Color.Red.ToArgb(), result.GetPixel(50, 140).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), result.GetPixel(150, 140).ToArgb())
        End Using
        ' A disposed GDI+ bitmap throws ArgumentException on Width, so ResizeBitmap disposes its
        ' input.
        Assert.Throws(Of ArgumentException)(Function() image.Width)
    End Sub

    ''' <summary>
    ''' Committing through the editing control fires the grid's edit events, as typing in the cell
    ''' does.
    ''' </summary>
    Private Sub Edit(grid As DataGridView, column As Integer, text As String)
        grid.CurrentCell = grid.Item(column, 0)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

End Class
