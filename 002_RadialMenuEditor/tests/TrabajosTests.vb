' One test a job of the editor, through MainForm as the program opens it on stubs/RadialMenu.xml.
Public Class TrabajosTests

    <Fact>
    Public Sub OpensTheFileNamedInRutaTxtAtStart()
        ' AbrirEditor sets Copia to the path it opened, and the window title ends with that file
        ' name in parentheses.
        Dim Copia As String = Nothing
        Using f = AbrirEditor(Copia)
            Assert.EndsWith("(" & Path.GetFileName(Copia) & ")", f.Text)
            Assert.True(f.btnGuardarConfiguracion.Enabled)
            Assert.Equal("Attack!", f.lblCmd0.Text)
            Assert.NotNull(f.RbCmd0.Image)
            Assert.NotNull(f.picPing.Image)
            ' The overflow list of the seventh button holds the stub's one extra common command.
            Assert.Equal({"Back to base"}, f.cmbRbCmd6.Items.Cast(Of String).ToArray)
        End Using
        ' An empty variant stops neither the rest of its command list nor the load.
        Dim Origen As String = Path.GetTempFileName()
        ' The edited text is loaded through the second parameter, so the empty variant replaces
        ' one of the stub's variants.
        File.WriteAllText(Origen, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RadialMenu.xml")).Replace("<Variant>I need help</Variant>", "<Variant />"))
        Dim g As MainForm = Nothing
        ' g is assigned inside the lambda so that it can be disposed below; zero is asserted for
        ' the value CerrandoMensajes returns around the load.
        Assert.Equal(0, CerrandoMensajes(Sub() g = AbrirEditor(, Origen)))
        Using g
            Assert.Equal({"Back to base"}, g.cmbRbCmd6.Items.Cast(Of String).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub BrowsesTheClassTankMapAndHotkeyMenus()
        Using f = AbrirEditor()
            ' Type, class and list are clicked in that order, and each list switch refills lblCmd0
            ' from the chosen list.
            f.RbTipo_Clase.PerformClick()
            f.RbClase_Pesado.PerformClick()
            f.RbCmds_Equipo.PerformClick()
            Assert.Equal("Heavy team", f.lblCmd0.Text)
            f.RbCmds_Enemigo.PerformClick()
            Assert.Equal("Heavy enemy", f.lblCmd0.Text)

            f.RbTipo_Especifico.PerformClick()
            f.RbCmds_Comunes.PerformClick()
            ' Picking a tank also fills its outline, its nation flag and the nation name looked up
            ' through Texto_ES.
            Elegir(f.cmbEspecificoTanques, "Maus")
            Assert.Equal("Slow", f.lblCmd0.Text)
            Assert.NotNull(f.picContornoTanque.Image)
            Assert.NotNull(f.picNacion.Image)
            Assert.Equal(f.Texto_ES("germany"), f.lblNacion.Text)

            f.RbTipo_Mapa.PerformClick()
            Elegir(f.cmbMapas, "Map_01_hills")
            Assert.Equal("Hill", f.lblCmd0.Text)

            f.RbTipo_HotKeys.PerformClick()
            Assert.True(f.boxHotkeys.Visible)
            ' The hotkey view lists the stub's two hotkey-only commands by their keys.
            Assert.Equal({"KEY_LALT+KEY_T", "KEY_MOUSE2"}, f.lstHotkeys.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)

            ' A tank with an alias hides the three command lists; the general menu shows them again.
            f.RbTipo_Especifico.PerformClick()
            Elegir(f.cmbEspecificoTanques, "KV1")
            Assert.False(f.RbCmds_Equipo.Visible)
            f.RbTipo_General.PerformClick()
            Assert.True(f.RbCmds_Equipo.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ShowsTheDetailsOfACommand()
        Using f = AbrirEditor()
            ' RbCmd4 is the fifth slot, and clicking it fills the command box from the common
            ' list.
            f.RbCmd4.PerformClick()
            Assert.True(f.boxComando.Enabled)
            Assert.Equal("Help!", f.txtTitulo.Text)
            Assert.Equal("HELPME", f.cmbIconos.Text)
            Assert.NotNull(f.picIcono.Image)
            Assert.Equal("HELPME", f.cmbIcoMiniMapa.Text)
            Assert.NotNull(f.picIconoMinimapa.Image)
            Assert.Equal("%(ownPos)s", f.txtPing.Text)
            ' The three variants land in the random text list, and NoRandomChoice shows as
            ' checked.
            Assert.Equal(3, f.cmbTextoAleatorio.Items.Count)
            Assert.True(f.chkNoAleatorio.Checked)
            f.RbCmd0.PerformClick()
            ' The stored hotkey is shown in full and also sets the Alt check.
            Assert.Equal("KEY_LALT+KEY_1", f.lblFinalHotkey.Text)
            Assert.True(f.chkHKAlt.Checked)
            Assert.True(f.RbChatEquipo.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub EditsAndSavesACommand()
        Dim Copia As String = Nothing
        Using f = AbrirEditor(Copia)
            f.RbCmd4.PerformClick()
            f.txtTitulo.Text = "Help us"
            Elegir(f.cmbIconos, "STOP")
            f.txtTexto.Text = "%(randpart)s now"
            f.RbChatTodos.Checked = True
            Elegir(f.cmbIcoMiniMapa, "STOP")
            ' AnadirCoordenada appends C4 after the ping text that is already there.
            f.AnadirCoordenada("C4")
            ' Mouse entry 1 is saved as KEY_MOUSE1, replacing the keyboard hotkey.
            f.cmbRaton.SelectedIndex = 1
            f.chkNoAleatorio.Checked = False
            f.udRetardo.Value = 7
            f.btnGuardarComando.PerformClick()
            Assert.Equal("Help us", f.lblCmd4.Text)
            ' Saving writes back to the file that was opened.
            f.GuardarConfigXML(Copia)
        End Using
        ' XPath counts from one, so Command[5] is the node shown by RbCmd4.
        Dim Cmd As String = "/RadialMenu.xml/TankMenu/CommonCommands/Command[5]/"
        ' The Variants node's text joins its children with no separator, NoRandomChoice is written
        ' empty once unchecked, and the delay is saved as Cooldown.
        Assert.Equal("Help us|STOP|%(randpart)s now|All|STOP|%(ownPos)s C4|KEY_MOUSE1|Help meI need helpCover me||7",
                     String.Join("|", {"Title", "Icon", "Text", "ChatMode", "Command", "Ping", "Hotkey", "Variants", "NoRandomChoice", "Cooldown"}.Select(Function(c) Nodo(Copia, Cmd & c))))
    End Sub

    <Fact>
    Public Sub SaveCommandOpensTheIconListWhenNoIconIsChosen()
        Using f = AbrirEditor()
            f.RbCmds_Equipo.PerformClick()
            f.RbCmd2.PerformClick()
            f.txtTitulo.Text = "Retreat"
            f.txtTexto.Text = "Retreat now!"
            f.btnGuardarComando.PerformClick()
            ' Saving with no icon leaves the icon list dropped open; closing it and clicking the
            ' slot again shows that nothing was stored.
            f.cmbIconos.DroppedDown = False
            f.RbCmd2.PerformClick()
            Assert.Equal("", f.txtTitulo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeletesAnOverflowCommandSavedWithAPlaceholderTitle()
        Using f = AbrirEditor()
            ' Selecting an overflow entry loads that command into the edit box.
            f.cmbRbCmd6.SelectedIndex = 0
            Assert.Equal("Back to base", f.txtTitulo.Text)
            f.txtTitulo.Text = "Empty"
            ' A placeholder title deletes the command, and the list hides once it is empty.
            f.btnGuardarComando.PerformClick()
            Assert.Empty(f.cmbRbCmd6.Items)
            Assert.False(f.cmbRbCmd6.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PingsSquaresOnTheMapAndTheViewPosition()
        Using f = AbrirEditor()
            f.RbCmd1.PerformClick()
            ' By the asserts, a click at (95, 65) pings C4 and one at (299, 299) pings K0;
            ' clicking C4 again removes it and leaves K0.
            Dim Clic As New MouseEventArgs(MouseButtons.Left, 1, 95, 65, 0)
            ' Disparar is given the name of the protected handler to run on the control.
            Disparar(f.picPing, "OnMouseDown", Clic)
            Disparar(f.picPing, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 299, 299, 0))
            Assert.Equal("C4 K0", f.txtPing.Text)
            Disparar(f.picPing, "OnMouseDown", Clic)
            Assert.Equal("K0", f.txtPing.Text)
            ' btnPing adds %(viewPos)s at the end on the first click and removes it on the second.
            f.btnPing.PerformClick()
            Assert.Equal("K0 %(viewPos)s", f.txtPing.Text)
            f.btnPing.PerformClick()
            Assert.Equal("K0", f.txtPing.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CapturesAHotkeyFromTheKeyboardAndFromTheMouseList()
        Using f = AbrirEditor()
            f.RbCmd1.PerformClick()
            Dim Tecla As New KeyEventArgs(Keys.G Or Keys.Control Or Keys.Shift)
            ' Both key down and key up are sent, as a real keystroke would send them.
            Disparar(f.txtHotKeys, "OnKeyDown", Tecla)
            Disparar(f.txtHotKeys, "OnKeyUp", Tecla)
            Assert.Equal("KEY_LCONTROL+KEY_LSHIFT+KEY_G", f.lblFinalHotkey.Text)
            ' The Right check turns both left modifiers into right ones.
            f.chkHKRight.Checked = True
            Assert.Equal("KEY_RCONTROL+KEY_RSHIFT+KEY_G", f.lblFinalHotkey.Text)
            f.cmbRaton.SelectedIndex = 2
            ' A mouse entry replaces the keyboard hotkey, and the list goes back to no selection.
            Assert.Equal("KEY_MOUSE2", f.lblFinalHotkey.Text)
            Assert.Equal(-1, f.cmbRaton.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub InsertsAMacroAtTheCaret()
        Using f = AbrirEditor()
            f.RbCmd1.PerformClick()
            f.txtTexto.Text = "Go now"
            ' The caret after "Go " is where the macro goes, with no space added after it.
            f.txtTexto.SelectionStart = 3
            f.cmbMacros.SelectedIndex = f.cmbMacros.FindStringExact("%(clan)s")
            Assert.Equal("Go %(clan)snow", f.txtTexto.Text)
            ' The macro list goes back to no selection, so the same macro can be picked again.
            Assert.Equal(-1, f.cmbMacros.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub AddsASeventhCommandAndPicksItFromTheOverflowList()
        Using f = AbrirEditor()
            Assert.True(f.btnRbCmd6.Visible)
            ' The new command is appended after the existing overflow command, selected, and
            ' titled with the Texto_ES placeholder.
            f.btnRbCmd6.PerformClick()
            Assert.Equal({"Back to base", f.Texto_ES("AnadirComando")}, f.cmbRbCmd6.Items.Cast(Of String).ToArray)
            Assert.Equal(1, f.cmbRbCmd6.SelectedIndex)
            Assert.True(f.RbCmd6.Checked)
            Assert.Equal(f.Texto_ES("AnadirComando"), f.txtTitulo.Text)
            ' Returning to index 0 reloads the existing command and puts its icon on the seventh
            ' button.
            f.cmbRbCmd6.SelectedIndex = 0
            Assert.Equal("Back to base", f.txtTitulo.Text)
            Assert.NotNull(f.RbCmd6.Image)
        End Using
    End Sub

    <Fact>
    Public Sub AddsAndEditsAHotkeyOnlyCommand()
        Using f = AbrirEditor()
            f.RbTipo_HotKeys.PerformClick()
            ' The type box stays disabled until the new hotkey command is saved; the new command
            ' is item 2, after the two from the stub.
            f.btnHotkeyAnadir.PerformClick()
            Assert.False(f.boxTipo.Enabled)
            Assert.Equal(2, f.lstHotkeys.SelectedIndices(0))
            Assert.Equal(f.Texto_ES("AnadirHotkey1"), f.txtTitulo.Text)
            f.txtTitulo.Text = "Good game"
            f.cmbRaton.SelectedIndex = 3
            f.btnGuardarComando.PerformClick()
            Assert.True(f.boxTipo.Enabled)
            Assert.Equal("KEY_MOUSE3", f.lstHotkeys.Items(2).Text)
            Assert.Equal("Good game", f.lstHotkeys.Items(2).SubItems(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub AddsRenamesAssignsJumpsToAndRemovesAnAlias()
        Dim Copia As String = Nothing
        Using f = AbrirEditor(Copia)
            f.RbTipo_Especifico.PerformClick()
            f.AnadirAlias("Scouts")
            ' "KV" begins the name of the tank KV1, listed before the aliases.
            f.EditarAlias("Scouts", "KV")
            ' After the rename, the old alias name is gone from the tank list.
            Assert.Equal(-1, f.cmbEspecificoTanques.FindStringExact("Scouts"))
            Elegir(f.cmbEspecificoTanques, "PzIV")
            Elegir(f.cmbCmdsAlias, "KV")
            ' btnCmdMostrarAlias moves the tank list to the alias assigned to PzIV.
            f.btnCmdMostrarAlias.PerformClick()
            Assert.Equal("KV", f.cmbEspecificoTanques.Text)
            f.GuardarConfigXML(Copia)
            ' The saved alias becomes its own element under TankSpecificCommands.
            Assert.NotNull(Nodo(Copia, "/RadialMenu.xml/TankSpecificCommands/KV"))
            ' "Heav" begins the alias Heavies, listed before it.
            f.EditarAlias("KV", "Heav")
            ' Selecting another tank and then PzIV again refills the alias box, which shows that
            ' the rename carried over to PzIV.
            Elegir(f.cmbEspecificoTanques, "KV1")
            Elegir(f.cmbEspecificoTanques, "PzIV")
            Assert.Equal("Heav", f.cmbCmdsAlias.Text)
            f.QuitarAlias("Heav")
            Assert.Equal(-1, f.cmbEspecificoTanques.FindStringExact("Heav"))
            ' Removing the alias selects the first tank, and PzIV goes back to NO ALIAS.
            Assert.Equal(0, f.cmbEspecificoTanques.SelectedIndex)
            Elegir(f.cmbEspecificoTanques, "PzIV")
            Assert.Equal("NO ALIAS", f.cmbCmdsAlias.Text)
            ' Each of the three lists that the alias emptied is its own.
            f.RbCmd0.PerformClick()
            f.txtTitulo.Text = "Charge"
            f.txtTexto.Text = "Charge!"
            Elegir(f.cmbIconos, "ATTACK")
            f.btnGuardarComando.PerformClick()
            Assert.Equal("Charge", f.lblCmd0.Text)
            f.RbCmds_Equipo.PerformClick()
            ' A command saved into the common list does not appear in the team list.
            Assert.NotEqual("Charge", f.lblCmd0.Text)
            Elegir(f.cmbEspecificoTanques, "KV1")
            ' KV1 keeps its own alias, Heavies.
            Assert.Equal("Heavies", f.cmbCmdsAlias.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosesTheMapMenuKey()
        Dim Copia As String = Nothing
        Using f = AbrirEditor(Copia)
            f.RbTipo_Mapa.PerformClick()
            ' The map menu key read from the stub is KEY_LALT; the choice is saved as MapMenuKey.
            Assert.Equal("KEY_LALT", f.cmbMapasTeclaMenu.Text)
            Elegir(f.cmbMapasTeclaMenu, "KEY_RSHIFT")
            f.GuardarConfigXML(Copia)
        End Using
        Assert.Equal("KEY_RSHIFT", Nodo(Copia, "/RadialMenu.xml/MapMenuKey"))
    End Sub

    <Fact>
    Public Sub CopiesACommandAndPastesItIntoAnother()
        Using f = AbrirEditor()
            f.RbCmd0.PerformClick()
            f.btnCopiar.PerformClick()
            f.RbCmds_Equipo.PerformClick()
            f.RbCmd2.PerformClick()
            ' Pasting copies the hotkey, title and text of the copied command into the team slot,
            ' and saving stores them there.
            f.btnPegar.PerformClick()
            Assert.Equal("KEY_LALT+KEY_1", f.lblFinalHotkey.Text)
            f.btnGuardarComando.PerformClick()
            Assert.Equal("Attack!", f.lblCmd2.Text)
            Assert.Equal("Attacking %(viewPos)s!", f.lblTxtCmd2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SavesTheFileAndReadsTheSameMenusBack()
        Dim Copia As String = Nothing
        Dim Otra As String = Nothing
        Dim Vacio As String
        Using f = AbrirEditor(Copia)
            ' The placeholder text is passed to Hojas for each of the three files.
            Vacio = f.Texto_ES("SinConfiguracion")
            f.GuardarConfigXML(Copia)
        End Using
        ' A second editor opens the first saved file and saves it again; all three leaf lists must
        ' match, so a save and a reload give back the same menus.
        Using f = AbrirEditor(Otra, Copia)
            f.GuardarConfigXML(Otra)
        End Using
        Dim Stub As List(Of String) = Hojas(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RadialMenu.xml"), Vacio)
        Assert.Equal(Stub, Hojas(Copia, Vacio))
        Assert.Equal(Stub, Hojas(Otra, Vacio))
    End Sub

    <Fact>
    Public Sub ReloadDropsTheUnsavedChanges()
        Using f = AbrirEditor()
            f.RbCmd0.PerformClick()
            f.txtTitulo.Text = "Charge"
            f.btnGuardarComando.PerformClick()
            Assert.Equal("Charge", f.lblCmd0.Text)
            ' Reloading rereads the file and drops the title that was saved only in memory.
            f.btnRecargarConfiguracion.PerformClick()
            Assert.Equal("Attack!", f.lblCmd0.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchesTheLanguage()
        Dim Cultura = Threading.Thread.CurrentThread.CurrentCulture
        Dim CulturaUI = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            ' The form starts in English under en-US; the Finally block puts back both original
            ' cultures.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Using f = AbrirEditor()
                ' The first call switches to Spanish, and titles read from the file stay as they
                ' are; the second call switches back to English.
                f.CambiarES_EN(f, EventArgs.Empty)
                Assert.StartsWith("Editor del Menú Radial v", f.Text)
                Assert.Equal("Vacio", f.Texto_ES("SinConfiguracion"))
                Assert.NotNull(f.btnIdioma.BackgroundImage)
                Assert.Equal("Attack!", f.lblCmd0.Text)
                Assert.Equal("Guardar comando", f.btnGuardarComando.Text)
                f.CambiarES_EN(f, EventArgs.Empty)
                Assert.Equal("Save command", f.btnGuardarComando.Text)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Cultura
            Threading.Thread.CurrentThread.CurrentUICulture = CulturaUI
        End Try
    End Sub

    <Fact>
    Public Sub ShowsAndLeavesTheAboutPanel()
        Using f = AbrirEditor()
            f.btnAcercade.PerformClick()
            Assert.True(f.boxAcercade.Visible)
            ' The about panel moves to (8, 3) and takes the place of the type box.
            Assert.Equal(New Drawing.Point(8, 3), f.boxAcercade.Location)
            Assert.False(f.boxTipo.Visible)
            Assert.Equal(f.Texto_ES("TituloApp"), f.lblAcercade1.Text)
            ' The changes box shows Changelog.txt trimmed.
            Assert.Equal(File.ReadAllText(f.Ruta("Changelog.txt", "")).Trim, f.txtActualizaciones.Text)
            f.btnSalirAcercade.PerformClick()
            ' Leaving the panel brings back the type and radial boxes and keeps the hotkey box
            ' hidden.
            Assert.False(f.boxAcercade.Visible)
            Assert.True(f.boxTipo.Visible)
            Assert.True(f.boxRadial.Visible)
            Assert.False(f.boxHotkeys.Visible)
        End Using
    End Sub

End Class
