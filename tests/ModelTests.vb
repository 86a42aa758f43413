' Model jobs: copy design, sheet-metal plates, component replacement, colours, work planes,
' centre of gravity, sheet-metal thickness and flat pattern.
Public Class ModelTests

    ''' <summary>
    ''' Includes NonPublic because the grid's OnCellClick, called through reflection below, is
    ''' protected.
    ''' </summary>
    Private Const Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ''' <summary>Clicks the named button, picture, menu item or tool button.</summary>
    Private Shared Sub Press(owner As Object, name As String)
        Click(Member(owner, name))
    End Sub

    Private Shared Function Open(Of T As Form)() As T
        ' Returns Nothing when no form of that type is open; tests rely on this to check that a
        ' form has closed.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>Runs action answering the stand-in's pick dialogs with choices in order (none left: Esc) and folder dialogs with OK; returns the pick prompts.</summary>
    Private Shared Function Picking(action As Action, ParamArray choices As String()) As List(Of String)
        Dim prompts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it still fires while action waits
        ' inside a modal dialog's message loop and can answer that dialog.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' ToList snapshots OpenForms, because answering a dialog closes
                                   ' it and would change the collection during the loop.
                                   For Each d In Application.OpenForms.OfType(Of StandIn.PickDialog)().ToList()
                                       ' Skipping dialogs that already have a result stops one
                                       ' dialog from being counted twice if it is still visible on
                                       ' the next 50 ms tick.
                                       If d.Visible AndAlso d.DialogResult = DialogResult.None Then
                                           prompts.Add(d.Prompt)
                                           ' The nth prompt gets choices(n - 1), and any later
                                           ' prompt is cancelled. With two choices, the third
                                           ' prompt is cancelled, so the returned list has three
                                           ' entries, as at the AddRow pick below.
                                           If prompts.Count > choices.Length Then d.Cancel() Else d.Choose(choices(prompts.Count - 1))
                                       End If
                                   Next
                                   ' Other modal dialogs are matched by the type name "DialogForm"
                                   ' and accepted with OK, so folder pickers return their preset
                                   ' path.
                                   For Each d In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.GetType().Name = "DialogForm").ToList()
                                       d.DialogResult = DialogResult.OK
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Disposing the timer in Finally stops it from answering dialogs of a later step, even
            ' when action throws.
            timer.Dispose()
        End Try
        Return prompts
    End Function

    ''' <summary>The occurrences of an assembly as the stand-in holds them: file name=occurrence name.</summary>
    Private Shared Function Occurrences(app As StandIn.StandInApplication, asm As String) As String()
        ' Each entry pairs the file name with the occurrence name, for example "ZB-001
        ' 底板.ipt=ZB-001 底板:1", in the order the assembly lists them.
        Return CType(app.Docs.Load(asm), StandIn.StandInAssemblyDocument).Occs.Items.Select(Function(o) Path.GetFileName(o.FilePath) & "=" & o.Name).ToArray()
    End Function

    ''' <summary>Cad.WithCad, closing the add-in's windows the body leaves open (they outlive the main window).</summary>
    Private Shared Sub WithCad(documents As String(), body As Action(Of StandIn.StandInApplication))
        Cad.WithCad(documents, Sub(app)
                                   Try
                                       body(app)
                                   Finally
                                       ' Only forms whose type comes from the same assembly as
                                       ' copyas are closed, except DORDERIXForm. Without this, a
                                       ' form left over from one test would be returned by Open(Of
                                       ' T) in the next.
                                       For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType().Assembly Is GetType(copyas).Assembly AndAlso Not TypeOf o Is DORDERIXForm).ToList()
                                           f.Close()
                                       Next
                                   End Try
                               End Sub)
    End Sub

    Private Shared Function Doc(app As StandIn.StandInApplication, file As String) As StandIn.StandInDocument
        Return app.Docs.Load(file)
    End Function

#Region "复制设计"
    <Fact>
    Public Sub CopyDesign_copies_the_assembly_and_its_drawing_and_deletes_the_source()
        Dim folder = Cad.Samples()
        Dim source = Path.Combine(folder, "ZB-100 机架.iam")
        WithCad({source}, Sub(app)
            Window.ClickButton("复制设计")
            ' The second click must not open another form; the next line checks that exactly one
            ' exists.
            Window.ClickButton("复制设计")
            Dim f = Open(Of copyas)()
            Assert.Equal(1, Application.OpenForms.OfType(Of copyas)().Count())
            ' The name box starts as the active document's name without its extension.
            Assert.Equal("ZB-100 机架", Member(f, "FileNameTextBox").Text)
            Member(f, "FileNameTextBox").Text = "ZB-200 新架"
            ' Ticking the delete box raises exactly one warning message.
            Assert.Equal({"勾选后，将删除被复制的源文件，请谨慎勾选"}, Ui.Answering(Sub() Member(f, "DeleteSourceFileCheckBox").Checked = True))
            Press(f, "CopyButton")
            Assert.Equal({"ZB-200 新架.iam"}, Window.DocumentNames)
            ' Polled, because the source and its drawing are removed some time after the click
            ' returns.
            Assert.True(Ui.WaitFor(Function() Not File.Exists(source) AndAlso Not File.Exists(Path.ChangeExtension(source, "idw"))))
            ' The copied drawing's model attribute names the new assembly, so the drawing follows
            ' the copy and not the source.
            Assert.Equal("ZB-200 新架.iam", XDocument.Load(Path.Combine(folder, "ZB-200 新架.idw")).Root.@model)
            ' All three occurrences of the source assembly are kept in the copy.
            Assert.Equal(3, Occurrences(app, Path.Combine(folder, "ZB-200 新架.iam")).Length)
            Assert.True(f.IsDisposed)
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyDesign_refusals_same_name_and_a_chosen_folder()
        Dim folder = Cad.Samples()
        Dim target = Directory.CreateDirectory(Path.Combine(folder, "out")).FullName
        WithCad({}, Sub(app)
            ' With no document open, the command refuses with a message.
            Assert.Equal({"请打开零件或者装配体文档"}, Ui.Answering(Sub() Window.ClickButton("复制设计")))
            app.Docs.Open(Path.Combine(folder, "ZB-100 机架.idw"), True)
            Assert.Equal({"工程图视图不能进行复制设计。"}, Ui.Answering(Sub() Press(Cad.Panel, "ToolStripButton8")))
            ' After the refusal on a drawing, no copy form is left open.
            Assert.Null(Open(Of copyas)())
            app.Docs.Open(Path.Combine(folder, "ZB-001 底板.ipt"), True)
            Press(Cad.Panel, "ToolStripButton8")
            Press(Cad.Panel, "ToolStripButton8")
            Assert.Equal(1, Application.OpenForms.OfType(Of copyas)().Count())
            Dim f = Open(Of copyas)()
            Dim files = Directory.GetFiles(folder)
            ' Copying with the name unchanged only reports a skip. The folder listing below shows
            ' that no file was written.
            Assert.Equal({"ZB-001 底板 文件名没有修改，跳过复制"}, Ui.Answering(Sub() Press(f, "CopyButton")))
            Assert.Equal(files, Directory.GetFiles(folder))
            Assert.Equal({"ZB-100 机架.idw", "ZB-001 底板.ipt"}, Window.DocumentNames)

            Press(Cad.Panel, "ToolStripButton8")
            f = Open(Of copyas)()
            ' Unticking copy-to-source makes the target-folder button visible.
            Member(f, "CopyToSourceCheckBox").Checked = False
            Assert.True(Member(f, "ChooseTargetFolderButton").Visible)
            ' The folder dialog is accepted with OK, so it returns this preset path, and the
            ' target box must show it.
            AddinGlobal.lastSelectedPath = target
            Picking(Sub() Press(f, "ChooseTargetFolderButton"))
            Assert.Equal(target, Member(f, "TargetFolderPathTextBox").Text)
            Press(f, "CopyButton")
            Assert.Equal({"ZB-001 底板.ipt"}, Directory.GetFiles(target).Select(AddressOf Path.GetFileName))
            ' After the copy, the active document is the new file in the target folder, not the
            ' source.
            Assert.Equal("ZB-001 底板.ipt", app.Docs.Active.DisplayName)
            Assert.Equal(Path.Combine(target, "ZB-001 底板.ipt"), app.Docs.Active.FullFileName)
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyDesign_replaces_all_occurrences_of_a_picked_component_or_only_that_one()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        WithCad({asm}, Sub(app)
            Window.ClickButton("复制设计")
            Dim f = Open(Of copyas)()
            Member(f, "ReplaceAllCheckBox").Checked = True
            ' With replace-all ticked, picking occurrence :2 selects every occurrence of that
            ' file, so SelectSet holds two.
            Assert.Equal({"选择一个零件或者部件"}, Picking(Sub() Press(f, "ChooseComponentButton"), "ZB-010 支架:2"))
            Assert.Equal(2, app.Docs.Active.SelectSet.Count)
            ' Choosing a component unticks copy-current-document, and the chosen-file box takes
            ' the component's file path.
            Assert.False(Member(f, "CopyCurrentDocCheckBox").Checked)
            Assert.Equal(Path.Combine(folder, "ZB-010 支架.iam"), Member(f, "ChoosedFileTextBox").Text)
            Member(f, "FileNameTextBox").Text = "ZB-011 新支架"
            Press(f, "CopyButton")
            ' Both occurrences now point to the new file and are renamed :1 and :2 after it.
            Assert.Equal({"ZB-001 底板.ipt=ZB-001 底板:1", "ZB-011 新支架.iam=ZB-011 新支架:1", "ZB-011 新支架.iam=ZB-011 新支架:2"}, Occurrences(app, asm))

            Window.ClickButton("复制设计")
            f = Open(Of copyas)()
            ' Without replace-all only the picked occurrence is selected and replaced. It becomes
            ' "ZB-012 短支架:1" because it is the first occurrence of that new file.
            Picking(Sub() Press(f, "ChooseComponentButton"), "ZB-011 新支架:2")
            Assert.Equal(1, app.Docs.Active.SelectSet.Count)
            Member(f, "FileNameTextBox").Text = "ZB-012 短支架"
            Press(f, "CopyButton")
            Assert.Equal({"ZB-001 底板.ipt=ZB-001 底板:1", "ZB-011 新支架.iam=ZB-011 新支架:1", "ZB-012 短支架.iam=ZB-012 短支架:1"}, Occurrences(app, asm))
            ' The source file stays, since deletion was not ticked.
            Assert.True(File.Exists(Path.Combine(folder, "ZB-010 支架.iam")))
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyDesign_grid_collects_components_and_copies_and_replaces_each()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        WithCad({asm}, Sub(app)
            Window.ClickButton("复制设计")
            Dim f = Open(Of copyas)()
            Member(f, "MultipleRadioButton").Checked = True
            ' Picking 底板:1 a second time adds no row, so the grid keeps one row per file.
            Picking(Sub() Press(f, "ChooseComponentButton"), "ZB-001 底板:1", "ZB-010 支架:1", "ZB-001 底板:1")
            Dim grid = CType(Member(f, "FileNamesDataGridView"), DataGridView)
            Dim names = Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("FileName").Value)).ToArray()
            Assert.Equal({"ZB-001 底板", "ZB-010 支架"}, names())
            ' Occurrence :2 of 支架 adds nothing, because the file is already listed. The nested
            ' path reaches 立柱 inside the subassembly and adds a row. The third prompt is
            ' cancelled, so three prompts in all.
            Assert.Equal(3, Picking(Sub() Press(f, "AddRowToolStripMenuItem"), "ZB-010 支架:2", "ZB-010 支架:1/ZB-002 立柱:1").Count)
            Assert.Equal({"ZB-001 底板", "ZB-010 支架", "ZB-002 立柱"}, names())
            ' Delete acts on the current cell's row, here the third one.
            grid.CurrentCell = grid.Rows(2).Cells("FileName")
            Press(f, "DeleteToolStripMenuItem")
            Assert.Equal({"ZB-001 底板", "ZB-010 支架"}, names())

            Member(f, "ReplaceAllCheckBox").Checked = True
            ' Simulates a click on row 1's name cell. With replace-all ticked, the test expects
            ' both 支架 occurrences to be selected, as the next line shows.
            grid.GetType().GetMethod("OnCellClick", Flags).Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns("FileName").Index, 1)})
            Assert.Equal({"ZB-010 支架:1", "ZB-010 支架:2"}, Enumerable.Range(1, app.Docs.Active.SelectSet.Count).Select(Function(i) app.Docs.Active.SelectSet(i).ToString()))
            grid.Rows(0).Cells("FileName").Value = "ZB-005 新底板"
            grid.Rows(1).Cells("FileName").Value = "ZB-015 新支架"
            Press(f, "CopyButton")
            ' Each row is copied under its new name and replaces its occurrences: one for the base
            ' plate and both for the bracket.
            Assert.Equal({"ZB-005 新底板.ipt=ZB-005 新底板:1", "ZB-015 新支架.iam=ZB-015 新支架:1", "ZB-015 新支架.iam=ZB-015 新支架:2"}, Occurrences(app, asm))
            ' Rows that were copied successfully are coloured green.
            Assert.True(grid.Rows.Cast(Of DataGridViewRow).All(Function(r) r.DefaultCellStyle.BackColor = Color.Green))
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyDesign_copies_a_chosen_file_with_its_drawing_and_reports_a_source_it_cannot_delete()
        Dim folder = Cad.Samples()
        Dim chosen = Path.Combine(folder, "ZB-100 机架.iam")
        ' chattr +i sets the Linux immutable attribute, so deleting the file fails. The Finally
        ' block clears it again.
        Process.Start("chattr", $"+i ""{chosen}""").WaitForExit() ' in use: it cannot be deleted
        Try
            WithCad({Path.Combine(folder, "ZB-002 立柱.ipt")}, Sub(app)
                Window.ClickButton("复制设计")
                Dim f = Open(Of copyas)()
                Member(f, "CopyCurrentDocCheckBox").Checked = False
                ' Unlike Picking, this answer writes the file path into the dialog's only empty
                ' combo box and presses the accept button, because this dialog needs a file name
                ' and not just OK.
                Dim timer As New Timer With {.Interval = 50}
                AddHandler timer.Tick, Sub()
                                           For Each d In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.GetType().Name = "DialogForm").ToList()
                                               ' Single throws unless exactly one combo box is
                                               ' empty, which fails the test if the dialog's layout
                                               ' differs.
                                               d.Controls.OfType(Of ComboBox).Single(Function(c) c.Text = "").Text = chosen ' the file name box
                                               CType(d.AcceptButton, Button).PerformClick()
                                           Next
                                       End Sub
                timer.Start()
                Press(f, "ChoosedFileButton")
                timer.Dispose()
                Assert.Equal(chosen, Member(f, "ChoosedFileTextBox").Text)
                Member(f, "FileNameTextBox").Text = "ZB-200 新架"
                ' Answers the deletion warning so it does not block the copy.
                Ui.Answering(Sub() Member(f, "DeleteSourceFileCheckBox").Checked = True)
                Dim texts = Ui.Answering(Sub()
                                             Press(f, "CopyButton")
                                             Dim shown = Function() Application.OpenForms.Cast(Of Form).Any(Function(o) o.GetType().Name = "MessageBoxForm")
                                             Ui.WaitFor(shown, 8) ' the source is deleted 3 s after the copy, from another thread
                                             ' Waits until the message box closes, so Answering
                                             ' has recorded its text before returning.
                                             Ui.WaitFor(Function() Not shown())
                                         End Sub)
                Assert.Equal("ZB-200 新架.iam", app.Docs.Active.DisplayName)
                Assert.Equal("ZB-200 新架.iam", XDocument.Load(Path.Combine(folder, "ZB-200 新架.idw")).Root.@model)
                ' The failed deletion is reported in one message with this prefix, while the copy
                ' itself succeeded.
                Assert.StartsWith("删除源文件出现问题: ", texts.Single())
                Assert.True(File.Exists(chosen))
                ' The test expects the drawing to stay as well, although only the model file was
                ' made immutable.
                Assert.True(File.Exists(Path.ChangeExtension(chosen, "idw")))
            End Sub)
        Finally
            Process.Start("chattr", $"-i ""{chosen}""").WaitForExit()
        End Try
    End Sub
#End Region

#Region "简易钣金件"
    <Fact>
    Public Sub Plates_open_a_new_L_plate_and_insert_a_U_plate_into_the_assembly()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        WithCad({asm}, Sub(app)
            Window.ClickButton("简易钣金件")
            Window.ClickButton("简易钣金件")
            ' A second click keeps a single chooser form.
            Assert.Equal(1, Application.OpenForms.OfType(Of SheetMetalForm)().Count())
            Press(Open(Of SheetMetalForm)(), "Lplate_PictureBox")
            ' Picking a plate type closes the chooser and opens that plate's form.
            Assert.Null(Open(Of SheetMetalForm)())
            Dim l = Open(Of LplateForm)()
            Member(l, "LA_TextBox").Text = "80"
            Dim plate = Path.Combine(folder, "L-1 角板.ipt")
            ' Queued answers are taken in order by the save-file prompts that Open_Button and
            ' Insert_Button show.
            StandIn.Host.FileAnswers.Enqueue(plate)
            Press(l, "Open_Button")
            Assert.True(l.IsDisposed)
            Assert.Equal("L-1 角板.ipt", app.Docs.Active.DisplayName)
            Dim x = XDocument.Load(plate).Root
            ' Only LA was changed. LB, LC and 厚度 keep their form defaults of 40, 30 and 3.
            Assert.Equal({"LA=80", "LB=40", "LC=30", "厚度=3"}, x.Elements("parameter").Select(Function(p) p.@name & "=" & p.@expression))
            ' A drawing is written next to the part and refers to it by file name.
            Assert.Equal("L-1 角板.ipt", XDocument.Load(Path.ChangeExtension(plate, "idw")).Root.@model)

            Window.ActivateDocument("ZB-100 机架.iam")
            Press(Cad.Panel, "ToolStripButton4")
            Press(Open(Of SheetMetalForm)(), "Uplate_PictureBox")
            Dim u = Open(Of Uplate_Form)()
            Member(u, "LD_TextBox").Text = "120"
            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "U-1 槽板.ipt"))
            Press(u, "Insert_Button")
            ' The inserted plate becomes the assembly's last occurrence.
            Assert.Equal("U-1 槽板.ipt=U-1 槽板:1", Occurrences(app, asm).Last())
            Assert.Contains("<parameter name=""LD"" expression=""120"" />", File.ReadAllText(Path.Combine(folder, "U-1 槽板.ipt")))
            Assert.Equal("U-1 槽板.ipt", XDocument.Load(Path.Combine(folder, "U-1 槽板.idw")).Root.@model)
            ' SilentOperation must be back to False after the command.
            Assert.False(app.SilentOperation)
        End Sub)
    End Sub

    <Fact>
    Public Sub Plates_return_cancel_no_drawing_and_insert_outside_an_assembly()
        Dim folder = Cad.Samples()
        WithCad({Path.Combine(folder, "ZB-002 立柱.ipt")}, Sub(app)
            Window.ClickButton("简易钣金件")
            Press(Open(Of SheetMetalForm)(), "Pplate_PictureBox")
            ' Return closes the plate form. The next line reopens the plate through the chooser,
            ' which shows that Return brings the chooser back.
            Press(Open(Of Pplate_Form)(), "Return_Button")
            Assert.Null(Open(Of Pplate_Form)())
            Press(Open(Of SheetMetalForm)(), "Pplate_PictureBox")
            Dim p = Open(Of Pplate_Form)()
            ' Insert needs an assembly to be active, so with a part active it is refused.
            Assert.Equal({"当前文档非装配体文档，请打开需要编辑的装配体文件"}, Ui.Answering(Sub() Press(p, "Insert_Button")))
            ' Nothing acts as a cancelled save prompt: no document is opened and silent mode is
            ' restored.
            StandIn.Host.FileAnswers.Enqueue(Nothing)
            Press(p, "Open_Button")
            Assert.Equal({"ZB-002 立柱.ipt"}, Window.DocumentNames)
            Assert.Equal(1, app.Docs.Count)
            Assert.False(app.SilentOperation)
            ' With the drawing box unticked, no .idw is written, as the last assertion checks.
            Member(p, "IDW_CheckBox").Checked = False
            Member(p, "LB_TextBox").Text = "60"
            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "P-1 平板.ipt"))
            Press(p, "Open_Button")
            Assert.Equal("P-1 平板.ipt", app.Docs.Active.DisplayName)
            ' This plate writes its length with a " mm" unit, unlike the L plate's plain "80".
            Assert.Contains("<parameter name=""LB"" expression=""60 mm"" />", File.ReadAllText(Path.Combine(folder, "P-1 平板.ipt")))
            Assert.False(File.Exists(Path.Combine(folder, "P-1 平板.idw")))
        End Sub)
    End Sub

    ''' <summary>A plate form's button that fails: one message with the form's prefix and the error, the form stays open, no hidden part stays, prompts are back on, nothing is opened or placed.</summary>
    Private Shared Sub Fails(app As StandIn.StandInApplication, asm As String, form As Form, button As String, prefix As String, [error] As String)
        ' Snapshots open documents and occurrences so the failure can be shown to change neither.
        Dim docs = app.Docs.All.Select(Function(d) d.DisplayName).ToArray()
        Dim occs = Occurrences(app, asm)
        Dim texts = Ui.Answering(Sub() Press(form, button))
        ' Exactly one message must appear; a second one would mean the error was also reported
        ' somewhere else.
        Assert.Equal(1, texts.Count)
        Assert.StartsWith(prefix, texts(0))
        Assert.Contains([error], texts(0))
        Assert.False(form.IsDisposed)
        Assert.Equal(docs, app.Docs.All.Select(Function(d) d.DisplayName).ToArray())
        ' The assembly must stay active, so no half-made part is left in front.
        Assert.Equal("ZB-100 机架.iam", app.Docs.Active.DisplayName)
        Assert.Equal(occs, Occurrences(app, asm))
        Assert.False(app.SilentOperation)
    End Sub

    <Fact>
    Public Sub Plates_P_plate_a_bad_size_or_an_existing_drawing_shows_the_error_and_changes_nothing()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        ' An unrelated drawing already has the new part's name: it stays as it is.
        Dim drawing = Path.Combine(folder, "P-2 平板.idw")
        ' A drawing already exists at the name the new plate's drawing would get, and it points to
        ' another model.
        File.WriteAllText(drawing, "<drawing model=""ZB-001 底板.ipt""><sheet name=""图纸:1"" width=""29.7"" height=""21""/></drawing>")
        Dim before = File.ReadAllText(drawing)
        WithCad({asm}, Sub(app)
            Window.ClickButton("简易钣金件")
            Press(Open(Of SheetMetalForm)(), "Pplate_PictureBox")
            Dim p = Open(Of Pplate_Form)()
            Member(p, "LA_TextBox").Text = "abc"
            ' A non-numeric size fails, and the message quotes the bad text "abc".
            Fails(app, asm, p, "Open_Button", "平板生成失败：", "abc")
            Member(p, "LA_TextBox").Text = ""
            ' An empty size fails with a message that mentions the parameter.
            Fails(app, asm, p, "Insert_Button", "平板生成失败：", "参数")
            Member(p, "LA_TextBox").Text = "100"
            StandIn.Host.FileAnswers.Enqueue(Path.ChangeExtension(drawing, "ipt"))
            ' The save answer makes the new drawing collide with the existing P-2 drawing, and
            ' both buttons must fail naming it.
            Fails(app, asm, p, "Open_Button", "平板生成失败：", "P-2 平板.idw")
            StandIn.Host.FileAnswers.Enqueue(Path.ChangeExtension(drawing, "ipt"))
            Fails(app, asm, p, "Insert_Button", "平板生成失败：", "P-2 平板.idw")
        End Sub)
        ' The existing drawing is left byte for byte as it was.
        Assert.Equal(before, File.ReadAllText(drawing))
    End Sub

    <Fact>
    Public Sub Plates_U_and_L_plate_a_bad_size_a_failed_save_or_an_existing_drawing_shows_the_error_and_changes_nothing()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        ' ZB-001 底板.ipt is open in the assembly, so saving the new part under its name fails.
        Dim taken = Path.Combine(folder, "ZB-001 底板.ipt")
        Dim part = File.ReadAllText(taken)
        Dim drawing = Path.Combine(folder, "P-2 平板.idw")
        File.WriteAllText(drawing, "<drawing model=""ZB-001 底板.ipt""><sheet name=""图纸:1"" width=""29.7"" height=""21""/></drawing>")
        Dim before = File.ReadAllText(drawing)
        WithCad({asm}, Sub(app)
            Window.ClickButton("简易钣金件")
            Press(Open(Of SheetMetalForm)(), "Uplate_PictureBox")
            Dim u = Open(Of Uplate_Form)()
            Member(u, "T_TextBox").Text = "3x"
            Fails(app, asm, u, "Open_Button", "U型板生成失败：", "3x")
            ' Insert validates the thickness the same way Open does, before any file is asked for.
            Fails(app, asm, u, "Insert_Button", "U型板生成失败：", "3x")
            Member(u, "T_TextBox").Text = "3"
            StandIn.Host.FileAnswers.Enqueue(taken)
            ' Saving over a part the open assembly uses fails, and the message names that file.
            Fails(app, asm, u, "Open_Button", "U型板生成失败：", "ZB-001 底板.ipt")
            StandIn.Host.FileAnswers.Enqueue(Path.ChangeExtension(drawing, "ipt"))
            Fails(app, asm, u, "Insert_Button", "U型板生成失败：", "P-2 平板.idw")
            ' Closing the U form first lets the chooser open the L plate form.
            u.Close()

            Window.ClickButton("简易钣金件")
            Press(Open(Of SheetMetalForm)(), "Lplate_PictureBox")
            Dim l = Open(Of LplateForm)()
            Member(l, "LB_TextBox").Text = ""
            Fails(app, asm, l, "Open_Button", "L板生成失败：", "参数")
            Fails(app, asm, l, "Insert_Button", "L板生成失败：", "参数")
            Member(l, "LB_TextBox").Text = "40"
            StandIn.Host.FileAnswers.Enqueue(Path.ChangeExtension(drawing, "ipt"))
            Fails(app, asm, l, "Open_Button", "L板生成失败：", "P-2 平板.idw")
            StandIn.Host.FileAnswers.Enqueue(taken)
            Fails(app, asm, l, "Insert_Button", "L板生成失败：", "ZB-001 底板.ipt")
        End Sub)
        Assert.Equal(before, File.ReadAllText(drawing))
        ' The part under the taken name is unchanged, and no drawing was created for it.
        Assert.Equal(part, File.ReadAllText(taken))
        Assert.False(File.Exists(Path.ChangeExtension(taken, "idw")))
    End Sub
#End Region

#Region "装配体"
    <Fact>
    Public Sub ReplaceComponent_puts_the_chosen_file_in_place_of_the_picked_one()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        WithCad({Path.Combine(folder, "ZB-002 立柱.ipt"), asm}, Sub(app)
            ' The file answer is queued before the click because the replacement file is asked for
            ' after the pick.
            StandIn.Host.FileAnswers.Enqueue(Path.Combine(folder, "ZB-002 立柱.ipt"))
            Assert.Equal({"选择要替换的零部件"}, Picking(Sub() Window.ClickButton("实体替换"), "ZB-001 底板:1"))
            ' The picked base plate occurrence now uses the 立柱 file and takes its name.
            Assert.Equal("ZB-002 立柱.ipt=ZB-002 立柱:1", Occurrences(app, asm)(0))
            ' Pressing Esc at the pick prompt leaves the assembly unchanged.
            Picking(Sub() Press(Cad.Panel, "ToolStripButton5"))
            ' A cancelled file prompt after a valid pick also leaves the occurrences as they were.
            StandIn.Host.FileAnswers.Enqueue(Nothing)
            Picking(Sub() Press(Cad.Panel, "ToolStripButton5"), "ZB-010 支架:1")
            Assert.Equal({"ZB-002 立柱.ipt=ZB-002 立柱:1", "ZB-010 支架.iam=ZB-010 支架:1", "ZB-010 支架.iam=ZB-010 支架:2"}, Occurrences(app, asm))
            Window.ActivateDocument("ZB-002 立柱.ipt")
            ' With a part active, replacement is refused.
            Assert.Equal({"需要在装配体环境下使用。"}, Ui.Answering(Sub() Press(Cad.Panel, "ToolStripButton5")))
        End Sub)
    End Sub

    <Fact>
    Public Sub Colours_random_on_each_component_then_cleared()
        Dim folder = Cad.Samples()
        Dim asm = Path.Combine(folder, "ZB-100 机架.iam")
        WithCad({Path.Combine(folder, "ZB-002 立柱.ipt"), asm}, Sub(app)
            ' Occurrences are captured once, so their colour assets can be checked after each
            ' command.
            Dim occs = CType(app.Docs.Load(asm), StandIn.StandInAssemblyDocument).Occs.Items
            Window.ClickButton("随机颜色")
            Assert.True(occs.All(Function(o) TypeOf o.Asset.Color Is StandIn.StandInColor))
            ' The three occurrences get three distinct assets, one per occurrence.
            Assert.Equal(3, occs.Select(Function(o) o.Asset).Distinct().Count())
            Window.ClickButton("清除颜色")
            Assert.True(occs.All(Function(o) o.Asset Is Nothing))
            Window.ActivateDocument("ZB-002 立柱.ipt")
            ' With a part active, the random-colour button is not offered.
            Assert.DoesNotContain("随机颜色", Window.ButtonNames)
        End Sub)
        ' A second session with no documents: both colour commands refuse with the same message.
        WithCad({}, Sub(app)
            Dim texts = Ui.Answering(Sub()
                                         Window.ClickButton("随机颜色")
                                         Window.ClickButton("清除颜色")
                                     End Sub)
            Assert.Equal({"请打开装配体文档", "请打开装配体文档"}, texts)
        End Sub)
    End Sub

    <Fact>
    Public Sub Work_planes_shown_then_hidden_and_flipped_per_plane()
        Dim folder = Cad.Samples()
        WithCad({Path.Combine(folder, "ZB-100 机架.iam")}, Sub(app)
            ' Renders each plane's visibility as 1 or 0, joined by commas, for example "1,0,1".
            Dim planes = Function(f As String) String.Join(",", Doc(app, Path.Combine(folder, f)).Planes.Items.Select(Function(w) If(w.Visible, 1, 0)))
            Picking(Sub() Window.ClickButton("显示工作面"), "ZB-001 底板:1")
            Assert.Equal("1", planes("ZB-001 底板.ipt"))
            ' An Esc at the pick leaves the planes unchanged.
            Picking(Sub() Window.ClickButton("显示工作面"))
            Assert.Equal("1", planes("ZB-001 底板.ipt"))
            ' Picking the same part again hides its plane, so the command toggles visibility.
            Picking(Sub() Window.ClickButton("显示工作面"), "ZB-001 底板:1")
            Assert.Equal("0", planes("ZB-001 底板.ipt"))

            Doc(app, Path.Combine(folder, "ZB-002 立柱.ipt")).Planes.Items(1).Visible = True
            ' The pick goes through the subassembly to the nested part. Each plane's visibility is
            ' inverted, so the one plane made visible above is hidden and the others are shown,
            ' which gives "1,0,1".
            Picking(Sub() Press(Cad.Panel, "ToolStripButton10"), "ZB-010 支架:2/ZB-002 立柱:1")
            Assert.Equal("1,0,1", planes("ZB-002 立柱.ipt"))
            ' An Esc at the pick leaves the flipped state as it was.
            Picking(Sub() Press(Cad.Panel, "ToolStripButton10"))
            Assert.Equal("1,0,1", planes("ZB-002 立柱.ipt"))
        End Sub)
    End Sub
#End Region

    <Fact>
    Public Sub Centre_of_gravity_point_is_moved_not_duplicated()
        Dim folder = Cad.Samples()
        Dim part = Path.Combine(folder, "ZB-003 配重.ipt")
        ' A part with mass and an existing centre point at 5,1,0.
        File.WriteAllText(part, "<part mass=""2""><workpoint name=""重心点"" x=""5"" y=""1"" z=""0""/></part>")
        WithCad({Path.Combine(folder, "ZB-100 机架.idw"), Path.Combine(folder, "ZB-010 支架.iam"), part}, Sub(app)
            Dim points = Function() String.Join("|", CType(app.Docs.Active, StandIn.StandInDocument).Points.Items.Select(Function(w) w.Name & "@" & CObj(w.Point).X & "," & CObj(w.Point).Y))
            Press(Cad.Panel, "ToolStripButton7")
            ' Two presses still leave one point, now at 0,0: the existing point is moved and not
            ' duplicated.
            Press(Cad.Panel, "ToolStripButton7")
            Assert.Equal("重心点@0,0", points())
            Window.ActivateDocument("ZB-010 支架.iam")
            ' An assembly also gets a single point at 0,0.
            Press(Cad.Panel, "ToolStripButton7")
            Assert.Equal("重心点@0,0", points())
            Window.ActivateDocument("ZB-100 机架.idw")
            ' A drawing has no mass, so the command refuses.
            Assert.Equal({"请打开具备质量的装配体或者零件图。"}, Ui.Answering(Sub() Press(Cad.Panel, "ToolStripButton7")))
        End Sub)
    End Sub

    <Fact>
    Public Sub Sheet_metal_thickness_and_flat_pattern_of_the_focused_part()
        Dim folder = Cad.Samples()
        Dim plain = Path.Combine(folder, "ZB-002 立柱.ipt")
        Dim sheet = Path.Combine(folder, "ZB-001 底板.ipt")
        WithCad({plain, sheet}, Sub(app)
            ' The sheet-metal part was opened last and is active, so the sheet-metal group is
            ' shown.
            Assert.True(Member(Cad.Panel, "SheetMetal_GroupBox").Visible)
            ' The thickness is shown with a leading space, as " 2".
            Assert.Equal(" 2", Member(Cad.Panel, "Thickness_TextBox").Text)
            Member(Cad.Panel, "Thickness_TextBox").Text = "4"
            Press(Cad.Panel, "ChangeThickness_Button")
            ' The new thickness is stored in the part's only parameter with a " mm" unit.
            Assert.Equal("4 mm", CType(app.Docs.Active, StandIn.StandInPartDocument).Params.Items.Single().Expression)
            Dim dxf = Path.ChangeExtension(sheet, "dxf")
            Assert.Equal({"展开图已导出：" & dxf}, Ui.Answering(Sub() Press(Cad.Panel, "UnfoldDwgOut")))
            ' The exported flat pattern carries the new thickness.
            Assert.Contains("thickness: 4 mm", File.ReadAllText(dxf))

            Window.ActivateDocument("ZB-002 立柱.ipt")
            ' For a part that is not sheet metal, the group is hidden and both buttons do nothing:
            ' no parameter and no .dxf.
            Assert.False(Member(Cad.Panel, "SheetMetal_GroupBox").Visible)
            Press(Cad.Panel, "ChangeThickness_Button")
            Press(Cad.Panel, "UnfoldDwgOut")
            Assert.Empty(CType(app.Docs.Active, StandIn.StandInPartDocument).Params.Items)
            Assert.False(File.Exists(Path.ChangeExtension(plain, "dxf")))
        End Sub)
    End Sub

End Class
