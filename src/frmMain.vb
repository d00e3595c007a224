' Builds a furniture catalog plugin folder from a set of PNG symbol images. Importing fills grid
' DGV1 with each file's path, name, pixel height and width. The Dest Dir button can fix the output
' folder in DIR_Export. Create then writes the catalog and plan folders, the invisibleCube.obj
' resource, plan copies of every listed image, 200-pixel-wide catalog icons, and a
' PluginFurnitureCatalog.properties text built from the header field, BasedNotes and one create
' block per row. When CheckBox1 is checked, the grid edit handlers keep height and width
' proportional, passing state from CellBeginEdit to CellEndEdit through shared fields.
Imports System.ComponentModel
Imports System.IO

Public Class frmMain

    ''' <summary>
    ''' Output folder including the category subfolder. Nothing means none was chosen:
    ''' btnDestFolder_Click sets it, and btnCreate_Click fills in a default only for the length of
    ''' one run.
    ''' </summary>
    Dim DIR_Export As String = Nothing


    ''' <summary>
    ''' Header of the properties file; lines starting with "#" are comments in that format. The
    ''' dates are taken once, when the form is constructed, so they show the form's creation day
    ''' rather than the time of each Create.
    ''' </summary>
    Dim PluginFurnitureCatalog As String = "# PluginFurnitureCatalog.properties " & Date.Now.ToString("(dd.MM.yyyy)") & vbCrLf &
                                           "# Copyright (c) 2007-2017 Jane Roe / Sample Works <info@sample-works.example>." & vbCrLf &
                                           "# Created by VB.NET Tool SHD3D_2D-Obects " & Date.Now.ToString("(dd.MM.yyyy)") & vbCrLf &
                                           "# Based on Create2DSymbols.sh" & vbCrLf & vbCrLf


    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CultureLang()
    End Sub

    '*** Resize without losing Image Quality ****************************************
    Public Shared Function ResizeBitmap(ByVal Bitmap As System.Drawing.Image, ByVal NewWidth As Integer) As System.Drawing.Image
        ' Dividing both sides by the old-width/new-width ratio keeps the proportions, e.g. 400x300
        ' to width 200 gives ratio 2 and a 200x150 target.
        Dim aspectRatio As Double = Bitmap.Width / NewWidth

        Dim TargetRectangle As System.Drawing.Rectangle =
            New System.Drawing.Rectangle(
                0,
                0,
                CInt(Bitmap.Width / aspectRatio),
                CInt(Bitmap.Height / aspectRatio))

        Dim ResizeImage As System.Drawing.Image = New System.Drawing.Bitmap(TargetRectangle.Width, TargetRectangle.Height)
        Dim Graph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(ResizeImage)

        Graph.DrawImage(
            Bitmap, TargetRectangle, New Rectangle(0, 0, Bitmap.Width, Bitmap.Height), GraphicsUnit.Pixel)
        ' The passed image is disposed here, so the caller must not use it afterwards; only the
        ' returned image stays usable.
        Bitmap.Dispose()

        Return ResizeImage
    End Function
    '*** Resize without losing Image Quality ****************************************
    Private Function ScaleImageToWidth(img As Bitmap, new_width As Integer) As Bitmap
        ' Height is the new width divided by width/height, e.g. 500x250 to width 200 gives factor
        ' 2 and a 200x100 result; CInt rounds, and a result height of 0 makes the Bitmap
        ' constructor throw.
        Dim scale_factor As Double = img.Width / img.Height
        Dim result As New Bitmap(new_width, CInt(new_width / scale_factor))
        Using gr As Graphics = Graphics.FromImage(result)
            gr.DrawImage(img, 0, 0, result.Width, result.Height)
        End Using
        Return result
    End Function
    Private Function ScaleImageToHeight(img As Bitmap, new_height As Integer) As Bitmap
        ' Mirror of ScaleImageToWidth: 300x600 to height 100 gives factor 2, so the result is
        ' 50x100.
        Dim scale_factor As Double = img.Height / img.Width
        Dim result As New Bitmap(CInt(new_height / scale_factor), new_height)
        Using gr As Graphics = Graphics.FromImage(result)
            gr.DrawImage(img, 0, 0, result.Width, result.Height)
        End Using
        Return result
    End Function
    Private Function SizeImagePercent(img As Bitmap, percent As Double) As Bitmap
        Dim scale_factor As Double = img.Height / img.Width
        ' The Double results are rounded into Integers on assignment, e.g. 640x480 at 25 percent
        ' gives width 160 and height 160*0.75 = 120.
        Dim new_width As Integer = img.Width / 100 * percent
        Dim new_height As Integer = (new_width * scale_factor)
        Dim result As New Bitmap(new_width, new_height)
        Using gr As Graphics = Graphics.FromImage(result)
            gr.DrawImage(img, 0, 0, result.Width, result.Height)
        End Using
        Return result
    End Function
    '********* BasedNoten ************************************************************
    Public Function BasedNotes() As Object
        ' Plugin-level key=value lines that follow the header; concatenating onto Nothing acts as
        ' starting from an empty string. The String is returned as Object and joined with & by
        ' btnCreate_Click.
        Dim ReturnValue As String

        ReturnValue = Nothing

        ReturnValue = ReturnValue + "id=SweetHome3D#2DSymbols" + vbCrLf
        ReturnValue = ReturnValue + "name=2DSymbols" + vbCrLf
        ReturnValue = ReturnValue + "description=Symbols Catalog for use in 2D plan" + vbCrLf
        ReturnValue = ReturnValue + "version=1.5.5" + vbCrLf
        ReturnValue = ReturnValue + "license=Free Art License 1.3" + vbCrLf
        ReturnValue = ReturnValue + "provider=GardaNo" + vbCrLf + vbCrLf

        Return ReturnValue
    End Function
    '********* BasedNoten ************************************************************


    '*** CREATE PluginFurnitureCatalog.properties *** ABSCHNITT ***
    Public Function create(ID As Integer, SymbolName As String, CategoryName As String, iconPath As String, Height As String, Width As String) As Object
        ' Each key gets a "#ID" suffix so items stay apart in one file, e.g. ID 3 and name Chair
        ' give "id#3=2DSymbol#Chair"; the trailing blank lines separate one block from the next.
        Dim ReturnValue As String

        ReturnValue = Nothing

        ReturnValue = ReturnValue + "id#" & ID & "=2DSymbol#" & SymbolName & vbCrLf
        ReturnValue = ReturnValue + "name#" & ID & "=" & SymbolName & vbCrLf
        ReturnValue = ReturnValue + "category#" & ID & "=" & CategoryName & vbCrLf
        ' The catalog icon path is the plan path with "plan" swapped for "catalog", e.g.
        ' "/plan/Chair.png" becomes "/catalog/Chair.png". Only the first occurrence, the folder,
        ' is replaced, so a name such as "Holzplanke" stays as it is.
        ReturnValue = ReturnValue + "icon#" & ID & "=" & Replace(iconPath, "plan", "catalog", 1, 1) & vbCrLf
        ' The plan icon path is used unchanged and must match the file btnCreate_Click copies into
        ' the plan folder.
        ReturnValue = ReturnValue + "planIcon#" & ID & "=" & iconPath & vbCrLf
        ' Each item uses the invisibleCube.obj that btnCreate_Click writes into the root of the
        ' output folder, so only the 2D icons are seen.
        ReturnValue = ReturnValue + "model#" & ID & "=/invisibleCube.obj" & vbCrLf
        ReturnValue = ReturnValue + "width#" & ID & "=" & Width & vbCrLf
        ' The Height argument fills the depth key, because the image's vertical extent lies along
        ' the floor plan; the 3D height is fixed at 1.
        ReturnValue = ReturnValue + "depth#" & ID & "=" & Height & vbCrLf
        ReturnValue = ReturnValue + "height#" & ID & "=1" & vbCrLf
        ReturnValue = ReturnValue + "elevation#" & ID & "=50" & vbCrLf
        ReturnValue = ReturnValue + "movable#" & ID & "=true" & vbCrLf
        ReturnValue = ReturnValue + "doorOrWindow#" & ID & "=false" & vbCrLf
        ReturnValue = ReturnValue + "creator#" & ID & "=GardaNo" & vbCrLf & vbCrLf & vbCrLf

        Return ReturnValue
    End Function
    '*** CREATE PluginFurnitureCatalog.properties *** ABSCHNITT ***
    '*** Ziel Zuerst Festlegen *** ABSCHNITT ***
    Private Sub btnDestFolder_Click(sender As Object, e As EventArgs) Handles btnDestFolder.Click
        ' Einen neuen Ordnerdialog erstellen.
        Dim FBD As New FolderBrowserDialog
        ' The dialog result is not checked. On Cancel, SelectedPath keeps the startup path set
        ' below, and DIR_Export is still assigned from it.
        With FBD
            ' Wählt den Standardordner der im Dialog ausgewählt wird.
            .SelectedPath = Application.StartupPath
            ' Den Dialog anzeigen
            .ShowDialog()
        End With

        ' Wir wollen das Ergebnis des Dialogs wissen.
        DIR_Export = FBD.SelectedPath & "\" & txtCategory.Text

        ' Removes the doubled backslash that appears when the selected folder already ends in "\",
        ' as a drive root does. The first character is kept apart, so a network path keeps its
        ' leading "\\". The category is taken at click time, so changing it later does not move the
        ' target.
        DIR_Export = Mid(DIR_Export, 1, 1) & Replace(Mid(DIR_Export, 2), "\\", "\")

    End Sub
    '*** Ziel Zuerst Festlegen *** ABSCHNITT ***
    '*** File Load *** ABSCHNITT ***
    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        ' Counter keeps SafeFileNames in step with FileNames, as both list the chosen files in the
        ' same order.
        Dim Counter As Integer = 0
        Dim OpenDialog As New OpenFileDialog

        With OpenDialog
            .Filter = "PNG Image File (*.PNG)|*.PNG;*.png"
            .Multiselect = True
        End With

        ' On Cancel FileNames is empty, so the grid keeps its rows and the loop below adds
        ' nothing.
        If OpenDialog.ShowDialog = DialogResult.OK Then
            DGV1.Rows.Clear()
        End If

        For Each link As String In OpenDialog.FileNames

            Dim myimage As Image = Image.FromFile(link)

            ' Column order is path, name, height, width; the grid handlers rely on height at index
            ' 2 and width at index 3. Replace compares case-sensitively, so a name ending in
            ' ".PNG" keeps its extension.
            DGV1.Rows.Add(link, Replace(OpenDialog.SafeFileNames(Counter), ".png", ""), myimage.Height, myimage.Width)
            Counter = Counter + 1
        Next


    End Sub
    '*** File Load *** ABSCHNITT ***

    '* CREATE *************************************************** ABSCHNITT ***
    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click


        ' VB treats Nothing as an empty string in this comparison, so an empty category box is
        ' caught here.
        If txtCategory.Text = Nothing Then
            MessageBox.Show("Please Enter a Category!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

            ' Without a chosen folder, the output goes beside the program, in a folder named after
            ' the category as it is now. That folder is forgotten afterwards, so the next Create
            ' follows a changed category.
            Dim DefaultFolder As Boolean = (DIR_Export = Nothing)
            If DefaultFolder Then
                DIR_Export = Application.StartupPath & "\" & txtCategory.Text
            End If

            Try
                ' CreateDirectory makes any missing parent folders and does nothing if the folder
                ' already exists.
                System.IO.Directory.CreateDirectory(DIR_Export)
                System.IO.Directory.CreateDirectory(DIR_Export & "\catalog")
                System.IO.Directory.CreateDirectory(DIR_Export & "\plan")


                ' The bundled cube model is rewritten on every run, replacing any earlier copy.
                File.WriteAllBytes(DIR_Export & "\" & "invisibleCube.obj", My.Resources.invisibleCube)


                Dim InhaltCatalog As String = Nothing
                InhaltCatalog = InhaltCatalog + PluginFurnitureCatalog
                InhaltCatalog = InhaltCatalog & BasedNotes()

                ' IDs start at 1 while grid rows start at 0, hence Zeile - 1; the last grid row is
                ' left out here and in the copy loop below.
                For Zeile As Integer = 1 To DGV1.Rows.Count - 1
                    Dim DGV_c1r As String
                    DGV_c1r = DGV1.Item(1, Zeile - 1).Value
                    ' Umlauts and ß are transliterated for the icon file names, while the name key
                    ' below keeps the text as typed.
                    DGV_c1r = Replace(DGV_c1r, "ä", "ae")
                    DGV_c1r = Replace(DGV_c1r, "ö", "oe")
                    DGV_c1r = Replace(DGV_c1r, "ü", "ue")
                    DGV_c1r = Replace(DGV_c1r, "Ä", "Ae")
                    DGV_c1r = Replace(DGV_c1r, "Ö", "Oe")
                    DGV_c1r = Replace(DGV_c1r, "Ü", "Ue")
                    DGV_c1r = Replace(DGV_c1r, "ß", "ss")

                    ' Pixel sizes are divided by txtScale, e.g. height 125 at scale 2 gives depth
                    ' 62.5. In a culture that writes a decimal comma this becomes "62,5", which
                    ' Replace turns into "62.5". A scale that is not a number throws and reaches
                    ' the Catch below.
                    InhaltCatalog = InhaltCatalog & create(Zeile, DGV1.Item(1, Zeile - 1).Value, txtCategory.Text,
                        "/plan/" & DGV_c1r & ".png",
                        Replace((CInt(DGV1.Item(2, Zeile - 1).Value) / CInt(txtScale.Text)), ",", "."),
                        Replace((CInt(DGV1.Item(3, Zeile - 1).Value) / CInt(txtScale.Text)), ",", "."))
                Next Zeile


                ' Same rows as the loop above, counted from 0, with the same transliteration, so
                ' the copied file names match the planIcon paths already written.
                For Zeile As Integer = 0 To DGV1.Rows.Count - 2
                    Dim DGV_c1r As String
                    DGV_c1r = DGV1.Item(1, Zeile).Value
                    DGV_c1r = Replace(DGV_c1r, "ä", "ae")
                    DGV_c1r = Replace(DGV_c1r, "ö", "oe")
                    DGV_c1r = Replace(DGV_c1r, "ü", "ue")
                    DGV_c1r = Replace(DGV_c1r, "Ä", "Ae")
                    DGV_c1r = Replace(DGV_c1r, "Ö", "Oe")
                    DGV_c1r = Replace(DGV_c1r, "Ü", "Ue")
                    DGV_c1r = Replace(DGV_c1r, "ß", "ss")


                    ' True overwrites existing files, so running Create again into the same folder
                    ' replaces them.
                    File.Copy(DGV1.Item(0, Zeile).Value,
                              DIR_Export & "\plan\" & DGV_c1r & ".png", True)


                    Dim bmp As Bitmap = Image.FromFile(DGV1.Item(0, Zeile).Value)
                    Using IconFile As Stream = File.Create(DIR_Export & "\catalog\" & DGV_c1r & ".png")
                        ' Catalog icons are always 200 pixels wide, with the height following the
                        ' image's proportions.
                        ScaleImageToWidth(bmp, 200).Save(IconFile, System.Drawing.Imaging.ImageFormat.Png)
                    End Using


                Next Zeile

                ' The text is written only after all images are copied; if an earlier step throws,
                ' the folders and files made so far stay but no properties file is written.
                File.WriteAllText(DIR_Export & "\" & "PluginFurnitureCatalog.properties", InhaltCatalog, System.Text.Encoding.Default)

                MessageBox.Show("Creation Finished" & vbCrLf & DIR_Export, "Finish", MessageBoxButtons.OK, MessageBoxIcon.Information)
                MessageBox.Show("Select all Filese and Direcorys, make a ZIP File and rename the file from .zip to .sh3f", "Finish", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Process.Start("explorer", DIR_Export)
            Catch ex As Exception
                ' Any failure in creating folders, parsing the scale or copying images ends the
                ' run here, with the full exception text shown.
                MessageBox.Show("Citical Error" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Runs after success and failure alike, so a default folder never outlives one Create.
            If DefaultFolder Then DIR_Export = Nothing

        End If
    End Sub
    '* CREATE *************************************************** ABSCHNITT ***

    '* TRANSLATE ************************************************************ ABSCHNITT *
    Sub CultureLang()
        ' German captions are used only when the culture name is exactly "de-DE"; de-AT and the
        ' rest get English.
        Dim DE1,
            DE2,
            DE3,
            DE4,
            DE5,
            DE6,
            DE7,
            DE8,
            DE9 As String

        Dim EN1,
            EN2,
            EN3,
            EN4,
            EN5,
            EN6,
            EN7,
            EN8,
            EN9 As String

        DE1 = "Importieren"
        DE2 = "Erstellen"
        DE3 = "Zielordner"
        DE4 = "Kategorie Name"
        DE5 = "QUellpfad"
        DE6 = "Name"
        DE7 = "Höhe"
        DE8 = "Breite"
        DE9 = "Verhältniss beibehalten"

        EN1 = "Import"
        EN2 = "Create"
        EN3 = "Dest Dir"
        EN4 = "Category Name"
        EN5 = "Resurce"
        EN6 = "Name"
        EN7 = "Height"
        EN8 = "Width"
        EN9 = "Ratio fix"


        If (Globalization.CultureInfo.CurrentCulture.ToString() = "de-DE") Then

            btnImport.Text = DE1
            btnCreate.Text = DE2
            btnDestFolder.Text = DE3
            lblCategory.Text = DE4
            Column1.HeaderText = DE5
            Column2.HeaderText = DE6
            Column3.HeaderText = DE7
            Column4.HeaderText = DE8
            CheckBox1.Text = DE9
        Else

            ' The es-ES branch sets the same English captions as the fallback, except that
            ' CheckBox1 keeps its designer text.
            If (Globalization.CultureInfo.CurrentCulture.ToString() = "es-ES") Then
                btnImport.Text = EN1
                btnCreate.Text = EN2
                btnDestFolder.Text = EN3
                lblCategory.Text = EN4
                Column1.HeaderText = EN5
                Column2.HeaderText = EN6
                Column3.HeaderText = EN7
                Column4.HeaderText = EN8
            Else
                'manejar otro idioma como el descrito en las siguientes lineas
                btnImport.Text = EN1
                btnCreate.Text = EN2
                btnDestFolder.Text = EN3
                lblCategory.Text = EN4
                Column1.HeaderText = EN5
                Column2.HeaderText = EN6
                Column3.HeaderText = EN7
                Column4.HeaderText = EN8
                CheckBox1.Text = EN9
            End If
        End If
    End Sub
    '* TRANSLATE ************************************************************ ABSCHNITT *

    Dim tmp_edited_value As Integer
    ''' <summary>
    ''' These fields carry the old value of the edited size cell, the value of its partner cell, and
    ''' the cell's position from CellBeginEdit to CellEndEdit.
    ''' </summary>
    Dim tmp_other_value As Integer

    Dim tmp_cell_col As Integer
    Dim tmp_cell_row As Integer

    Private Sub DGV1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV1.CellBeginEdit
        ' Saves the values from before the edit, because CellEndEdit needs the old number.
        If DGV1.CurrentCell.ColumnIndex = 2 Then
            ' Only the height (2) and width (3) columns are recorded; editing any other column
            ' leaves the values from the previous size edit in place.
            tmp_edited_value = DGV1.Item(DGV1.CurrentCell.ColumnIndex, DGV1.CurrentCell.RowIndex).Value
            tmp_other_value = DGV1.Item(DGV1.CurrentCell.ColumnIndex + 1, DGV1.CurrentCell.RowIndex).Value

            tmp_cell_col = DGV1.CurrentCell.ColumnIndex
            tmp_cell_row = DGV1.CurrentCell.RowIndex

        End If
        If DGV1.CurrentCell.ColumnIndex = 3 Then
            tmp_edited_value = DGV1.Item(DGV1.CurrentCell.ColumnIndex, DGV1.CurrentCell.RowIndex).Value
            tmp_other_value = DGV1.Item(DGV1.CurrentCell.ColumnIndex - 1, DGV1.CurrentCell.RowIndex).Value

            tmp_cell_col = DGV1.CurrentCell.ColumnIndex
            tmp_cell_row = DGV1.CurrentCell.RowIndex

        End If
    End Sub

    Private Sub DGV1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit
        Try

            ' When the box is unchecked only the edited cell changes, and the saved fields go
            ' unused.
            If CheckBox1.Checked = True Then

                If DGV1.CurrentCell.ColumnIndex = 2 Then

                    Dim Verhaeltniss_Col_2 As Double
                    ' The ratio is old over new, e.g. a height change from 100 to 50 gives 2, so a
                    ' width of 80 becomes 40.
                    Verhaeltniss_Col_2 = tmp_edited_value / CInt(DGV1.Item(tmp_cell_col, tmp_cell_row).Value)

                    Dim neueBreite As Double
                    neueBreite = CInt(DGV1.Item(tmp_cell_col + 1, tmp_cell_row).Value) / Verhaeltniss_Col_2

                    ' Writing the partner cell through Value raises no edit events, so this does
                    ' not set off another round of the handlers.
                    DGV1.Item(tmp_cell_col + 1, tmp_cell_row).Value = CInt(neueBreite)


                End If
                If DGV1.CurrentCell.ColumnIndex = 3 Then

                    Dim Verhaeltniss_Col_3 As Double
                    ' Same rule for width, e.g. 80 to 160 gives 0.5, so a height of 60 becomes
                    ' 120. If the old value was 0, the ratio is 0, the division gives infinity and
                    ' CInt throws an OverflowException.
                    Verhaeltniss_Col_3 = tmp_edited_value / CInt(DGV1.Item(tmp_cell_col, tmp_cell_row).Value)

                    Dim neueHoehe As Double
                    neueHoehe = CInt(DGV1.Item(tmp_cell_col - 1, tmp_cell_row).Value) / Verhaeltniss_Col_3

                    DGV1.Item(tmp_cell_col - 1, tmp_cell_row).Value = CInt(neueHoehe)
                End If
            End If

        Catch ex As Exception
            ' Catches conversion and overflow failures from the ratio steps above and shows only
            ' their message; the edited value stays as typed.
            MsgBox(ex.Message)
        End Try
    End Sub

    ' Mono's grid parses the typed text by the type of the cell's value, so text that is not a
    ' number ends here instead of in CellEndEdit, and gets the same message.
    Private Sub DGV1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV1.DataError
        MsgBox(e.Exception.Message)
    End Sub


End Class
