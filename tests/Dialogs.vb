Imports System.Reflection

' Drives the program's window as a user does: shows it, and answers the dialogs that it opens
' (Mono's own dialog forms) from a timer while the form waits on them.
Module Dialogs
    Public Messages As New List(Of String)

    Function Show(culture As String) As frmMain
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
        Dim form As New frmMain
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function Grid(form As frmMain) As DataGridView
        Return form.Controls("DGV1")
    End Function

    Sub Click(form As frmMain, button As String, Optional answer As Action(Of Form) = Nothing)
        Run(form, Sub() CType(form.Controls(button), Button).PerformClick(), answer)
    End Sub

    ' Does act while answer handles each dialog that it opens, once a second (Mono's file dialog
    ' hangs when it changes folder while it still makes the icons of the last one); message boxes
    ' are noted and closed.
    Sub Run(form As frmMain, act As Action, Optional answer As Action(Of Form) = Nothing)
        Messages.Clear()
        Dim timer As New Timer With {.Interval = 100}
        Dim ticks = 0
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If open Is form OrElse Not open.Visible Then Continue For
                    Dim text = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        Messages.Add(text.GetValue(open))
                        open.Close()
                    ElseIf answer IsNot Nothing AndAlso ticks Mod 10 = 0 Then
                        answer(open)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Function Find(Of T As Control)(parent As Control, match As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso match(child) Then Return child
            Dim found = Find(child, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Sub Press(dialog As Form, text As String)
        Find(Of Button)(dialog, Function(b) b.Text = text).PerformClick()
    End Sub

    ' Opens the folder in the open-file dialog, selects the files of these names once it lists them
    ' (or gives up), and opens them.
    Function ChooseFiles(folder As String, ParamArray names As String()) As Action(Of Form)
        Dim calls = 0
        Return Sub(dialog)
                   Dim view = Find(Of ListView)(dialog, Function(l) True)
                   calls += 1
                   If calls = 1 Then
                       Find(Of ComboBox)(dialog, Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = folder
                       Press(dialog, "Open")
                   ElseIf view.Items.Count > 0 OrElse calls > 5 Then
                       For Each item As ListViewItem In view.Items
                           item.Selected = names.Contains(item.Text)
                       Next
                       Press(dialog, If(view.SelectedItems.Count = 0, "Cancel", "Open"))
                   End If
               End Sub
    End Function

    ' Selects the folder in the folder dialog, as its tree does, and confirms it.
    Function ChooseFolder(path As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim tree = Find(Of TreeView)(dialog, Function(t) True)
                   Dim browser As FolderBrowserDialog = tree.GetType().GetField("parentDialog", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tree)
                   browser.SelectedPath = path
                   Press(dialog, "OK")
               End Sub
    End Function

    Function NewFolder() As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Directory.CreateDirectory(path)
        Return path
    End Function

    Function Png(folder As String, name As String, width As Integer, height As Integer) As String
        Dim path = IO.Path.Combine(folder, name & ".png")
        Using bmp As New Bitmap(width, height)
            bmp.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function
End Module
