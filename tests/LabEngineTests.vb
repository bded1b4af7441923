Imports LabEngine
Imports Xunit

Public Class LabEngineTests

    <Fact>
    Public Sub CallMessageFillsTheTemplateAndSplitsOutAudioFiles()
        Dim m As New CallMessage("[Client] to [Operator] [ReceiptNumber][Audio:/a/b.wav] bye", "Jane", "Ana", "12345")
        Dim pause = "<break time=""500ms""/>"
        Assert.Equal({"Jane to Ana 12" & pause & "34" & pause & "5" & pause, "VMFile=1", " bye"}, m.MessageTokens)
        Assert.Equal({"/a/b.wav"}, m.AudioFiles)
    End Sub

    <Fact>
    Public Sub CallMessageSpeaksAPieceWithPausesAsAnSsmlDocument()
        ' A fresh folder under the temp path means the single .txt file found below can only come
        ' from this Play call.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString)
        ' CallMessage reads this variable to decide where the spoken text goes; the test expects
        ' exactly one .txt file to land in this folder.
        Environment.SetEnvironmentVariable("LAB_SPEECH_DIR", folder)
        Using ss As New Speech.Synthesis.SpeechSynthesizer
            ss.SelectVoice("English (America)")
            Call New CallMessage("[Client], receipt [ReceiptNumber].", "Jane", "Ana", "123").Play(ss)
        End Using
        Dim ssml As New Xml.XmlDocument
        ' Single throws unless Play wrote exactly one .txt file, so a missing or extra write fails
        ' here.
        ssml.Load(IO.Directory.GetFiles(folder, "*.txt").Single)
        ' The saved text must be a full SSML document, with a speak root in the SSML namespace,
        ' not the bare text with break tags.
        Assert.Equal("speak", ssml.DocumentElement.LocalName)
        Assert.Equal("http://www.w3.org/2001/10/synthesis", ssml.DocumentElement.NamespaceURI)
    End Sub

    <Fact>
    Public Sub AltShowsEachShortcutsKeysInAUsableFont()
        Using owner As New Windows.Forms.Form, button As New Button With {.Location = New Point(10, 50)}
            owner.Controls.Add(button)
            ' The Ctrl+S action does nothing; only the hint text for the shortcut is under test.
            Call New ControlsShortcutKeys(owner).Shortcuts.Add(button, New ControlsShortcutKeys.KeyAction(Keys.Control Or Keys.S, Sub() Return))
            owner.Show()
            ' OnKeyDown is protected, so it is called by reflection; Menu with the Alt modifier
            ' stands for a lone Alt press.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(owner, {New KeyEventArgs(Keys.Menu Or Keys.Alt)})
            ' The hint must be the form's only Label, so a second Alt hint or a leftover label
            ' fails Single.
            Dim hint = owner.Controls.OfType(Of Windows.Forms.Label).Single
            ' A height above zero shows the label got a font that actually resolves and can draw
            ' text.
            Assert.True(hint.Font.GetHeight > 0)
            Assert.Equal("CTRL+S", hint.Text)
        End Using
    End Sub


    <Fact>
    Public Sub AutoUpdateReportsItsCheckToAHandlerGivenWhenMade()
        ' The handler goes to the constructor, so the check must report without any further call
        ' on the updater.
        Dim reported As New Threading.ManualResetEventSlim
        Dim updater As New AutoUpdate(Sub(sender, e) reported.Set())
        ' The wait allows up to 20 seconds for the check to report, whatever its outcome.
        Assert.True(reported.Wait(20000))
    End Sub

    <Fact>
    Public Sub SettingsLoadBackWhatWasSavedAndNothingFromAMissingOrBrokenFile()
        ' GetTempFileName creates the file empty, and Save then overwrites it.
        Dim path = IO.Path.GetTempFileName()
        Dim settings As New MainSettings With {.CompanyName = "Lab", .ReceiptsPrinterMargins = New Printing.Margins(1, 2, 3, 4)}
        settings.Taxes.Add(New MainSettings.Tax("VAT", 18))
        settings.Save(path)
        Dim loaded = MainSettings.Load(path)
        Assert.Equal("Lab", loaded.CompanyName)
        Assert.Equal(New Printing.Margins(1, 2, 3, 4), loaded.ReceiptsPrinterMargins)
        Assert.Equal(18, loaded.Taxes.Single.Percentage)
        ' No license key was set, so the loaded settings must not count as licensed.
        Assert.False(loaded.IsLicensed)
        ' Text that is not valid settings makes Load return Nothing instead of throwing; a deleted
        ' file does the same below.
        IO.File.WriteAllText(path, "not settings")
        Assert.Null(MainSettings.Load(path))
        IO.File.Delete(path)
        Assert.Null(MainSettings.Load(path))
    End Sub

    <Fact>
    Public Sub LogInAcceptsOnlyTheOperatorsPassword()
        ResetDatabase()
        Dim opId As Integer
        Using db As New LabData
            ' Seed stores the password "secret" hashed, and the user name as the operator name in
            ' lower case, so "Ana" becomes "ana".
            opId = Seed(db, "Ana", "Jane Doe").id
        End Using
        ' This second LabData is separate from the seeding one, so the login must find the
        ' operator through the database.
        Using db As New LabData, dialog As New LogIn With {.DB = db}
            dialog.Show()
            Dim find = Function(name As String) dialog.Controls.Find(name, True).Single
            find("TextBoxUserName").Text = "ana"
            find("TextBoxPassword").Text = "wrong"
            CType(find("ButtonOk"), Button).PerformClick()
            ' A wrong password keeps the dialog open and shows the error label.
            Assert.True(find("LabelError").Visible)
            find("TextBoxPassword").Text = "secret"
            ' Editing the password alone hides the error again, before any new click.
            Assert.False(find("LabelError").Visible)
            CType(find("ButtonOk"), Button).PerformClick()
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
            Assert.Equal(opId, dialog.SelectedOperator.id)
        End Using
    End Sub

    <Fact>
    Public Sub OperatorsSignOnlyFormsOfCategoriesTheirTypeMaySign()
        ResetDatabase()
        Using db As New LabData
            Dim op = Seed(db, "Ana", "Jane Doe")
            ' The first row of DefaultPrivileges gives this privilege's name and guid; the test
            ' uses it as the privilege that allows signing.
            Dim sign As New operators_privileges With {.name = LabData.DefaultPrivileges(0, 0), .guid = LabData.DefaultPrivileges(0, 1)}
            ' This unrelated privilege is True for X-ray, so X-ray shows that only the signing
            ' privilege counts.
            Dim other As New operators_privileges With {.name = "Other", .guid = Guid.NewGuid.ToString}
            Dim blood As New form With {.name = "Blood", .operator = op, .forms_categories = New forms_categories With {.name = "Blood"}}
            Dim urine As New form With {.name = "Urine", .operator = op, .forms_categories = New forms_categories With {.name = "Urine"}}
            Dim xray As New form With {.name = "X-ray", .operator = op, .forms_categories = New forms_categories With {.name = "X-ray"}}
            db.Data.forms.AddRange({blood, urine, xray})
            ' Blood has signing set True, Urine has it set False, and X-ray has only the other
            ' privilege, so only Blood may be signed.
            db.Data.op_privileges_frm_categories.AddRange({
                New op_privileges_frm_categories With {.operators_types = op.operators_types, .forms_categories = blood.forms_categories, .operators_privileges = sign, .value = True},
                New op_privileges_frm_categories With {.operators_types = op.operators_types, .forms_categories = urine.forms_categories, .operators_privileges = sign, .value = False},
                New op_privileges_frm_categories With {.operators_types = op.operators_types, .forms_categories = xray.forms_categories, .operators_privileges = other, .value = True}})
            db.Data.SaveChanges()
            Assert.True(db.OperatorCanSignForm(op, blood))
            Assert.False(db.OperatorCanSignForm(op, urine))
            Assert.False(db.OperatorCanSignForm(op, xray))
        End Using
    End Sub

    ''' <summary>
    ''' Reads a private instance field by its exact name; GetField returns Nothing for an unknown
    ''' name, so a renamed field fails here.
    ''' </summary>
    Private Shared Function Member(Of T)(target As Object, name As String) As T
        Return CType(target.GetType.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(target), T)
    End Function

    <Fact>
    Public Sub MultiColumnDropDownSurvivesItsFormClosingBeforeItsHandleAndACancelledClosing()
        ' On a tab page never shown the drop-down gets no handle, so it has no list form yet.
        Using f As New Windows.Forms.Form, tabs As New TabControl, dd As New MultiColumnDropDown
            f.Controls.Add(tabs)
            tabs.TabPages.AddRange({New TabPage, New TabPage})
            tabs.TabPages(1).Controls.Add(dd)
            f.Show()
            ' Lets the form handle its pending messages before it closes; the drop-down on the
            ' hidden tab page still has no list form.
            Application.DoEvents()
            f.Close()
        End Using
        ' An unsaved-changes prompt cancels the closing: the form stays and its list still opens.
        Using f As New Windows.Forms.Form, dd As New MultiColumnDropDown
            f.Controls.Add(dd)
            Dim cancel As System.ComponentModel.CancelEventHandler = Sub(s, e) e.Cancel = True
            AddHandler f.Closing, cancel
            f.Show()
            Application.DoEvents()
            ' The handler cancels this close, so the form and the drop-down stay alive.
            f.Close()
            dd.Items.Add(New MultiColumnDropDown.Item("Alpha"))
            ' Expanding after a cancelled close must still open the list and keep the Expanded
            ' status.
            dd.Status = MultiColumnDropDown.DropDownStatus.Expanded
            Assert.Equal(MultiColumnDropDown.DropDownStatus.Expanded, dd.Status)
            ' The second Close works only once the cancelling handler is removed.
            RemoveHandler f.Closing, cancel
            f.Close()
        End Using
        ' Mono still sends the disposed list form a paint when the next window shows: it comes here
        ' and not in a later test.
        Using f As New Windows.Forms.Form
            f.Show()
            Application.DoEvents()
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedListViewEditsTheClickedCellOfAScrolledListAndStopsPollingWhenDisposed()
        ' The list is 150 wide with three columns of 100 each, 300 in all, so it has to scroll
        ' sideways.
        Dim list As New AdvancedListView With {.View = View.Details, .Size = New Size(150, 100)}
        Using f As New Windows.Forms.Form
            f.Controls.Add(list)
            For Each align In {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right}
                list.Columns.Add("", 100, align)
            Next
            Dim item As New AdvancedListView.AdvancedListViewItem("a")
            item.SubItems.Add(New AdvancedListView.AdvancedListViewSubItem(item, "b"))
            item.SubItems.Add(New AdvancedListView.AdvancedListViewSubItem(item, "c"))
            list.Items.Add(item)
            ' EnableSubItemEdit is an indexed property keyed by the edit mode.
            list.EnableSubItemEdit(True, AdvancedListView.SubItemEditMode.TextBox) = True
            f.Show()
            Application.DoEvents()
            item.Selected = True
            ' Scrolled 100 to the right, x = 120 is over the third column.
            Member(Of ScrollBar)(list, "h_scroll").Value = 100
            Application.DoEvents()
            ' With the scroll at 100, x = 120 maps to content x 220, which falls inside the third
            ' column's 200 to 300.
            Dim at As New MouseEventArgs(MouseButtons.Left, 1, 120, item.Bounds.Top + 2, 0)
            Dim raise = Sub(c As Control, name As String, e As EventArgs) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
            ' The move comes before the clicks, as it would with a real pointer over that cell.
            raise(list, "OnMouseMove", at)
            raise(list, "OnMouseClick", at)
            ' Two clicks on the already selected item are raised, and the editor is checked only
            ' after the second one.
            raise(list, "OnMouseClick", at)
            Dim editor = Member(Of TextBox)(list, "textBox")
            ' The editor takes the third column's Right alignment, which shows the clicked cell
            ' was the scrolled third one and not the second.
            Assert.Equal(HorizontalAlignment.Right, editor.TextAlign)
            ' Escape closes the editor; the sleep and DoEvents let any queued work run before the
            ' form is disposed.
            raise(editor, "OnKeyDown", New KeyEventArgs(Keys.Escape))
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        End Using
        ' Disposing the form disposes the list, which must stop its mouse-polling thread; Join
        ' returns False if the thread is still running after 2 seconds.
        Assert.True(Member(Of Threading.Thread)(list, "_mouseDetector").Join(2000))
    End Sub

End Class
