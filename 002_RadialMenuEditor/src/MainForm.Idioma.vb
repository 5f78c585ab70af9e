' Switches the form between Spanish and English, holds the table of user-visible strings for both
' languages, shows or hides an about panel, and handles clearing the whole configuration and
' assigning an alias to a tank. Texto_ES checks the current culture on every call, so CambiarES_EN
' only has to change the thread culture and then rebuild the controls and rerun MainForm_Load for
' the text to come back in the other language. The language switch and the configuration clear
' both run only after a yes/no message box. Alias changes edit entries of
' MiMenu.MenuTanquesEspecificos in place and then call ElegirMenu(False) to redraw.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Idioma y Textos"
    ''' <summary>
    ''' Toggles only between "es-ES" and "en-US": any culture other than exactly "es-ES" (for
    ''' example "es-MX" or "en-GB") moves to Spanish. Because the controls are rebuilt and MiMenu is
    ''' dropped, callers should confirm first, as btnIdioma_Click does.
    ''' </summary>
    Public Sub CambiarES_EN(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' IIf returns Object and evaluates both branches; here both are string literals, so the
        ' implicit conversion to String is all that happens.
        Dim Cambio As String = IIf(System.Globalization.CultureInfo.CurrentCulture.ToString = "es-ES", "en-US", "es-ES")
        
        ' CurrentCulture is what Texto_ES and MostrarIconoIdioma compare against. CurrentUICulture
        ' is what resource lookups use, and it is set before InitializeComponent so the rebuilt
        ' controls see the new language.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(Cambio)
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(Cambio)
        ' InitializeComponent adds every designer control again. Disposing and clearing first keeps
        ' the form from holding two copies of each control.
        For Each Hijo As Control In Me.Controls.Cast(Of Control).ToArray()
            ' The loop runs over an array snapshot because disposing a control also removes it
            ' from its parent's Controls collection, which would change the collection during a
            ' live For Each.
            Hijo.Dispose()
        Next
        Me.Controls.Clear()
        InitializeComponent()
        ' Drops the in-memory configuration, which is why the CambiarIdioma prompt warns about
        ' unsaved changes. MainForm_Load then rebuilds state on the fresh controls, using the
        ' original sender and event args.
        MiMenu = Nothing
        MainForm_Load(sender, e)

    End Sub
    ''' <summary>
    ''' Shows the icon of the language a click would switch to: under "es-ES" the button gets "ING",
    ''' and under any other culture it gets "ESP".
    ''' </summary>
    Public Sub MostrarIconoIdioma()

        If System.Globalization.CultureInfo.CurrentCulture.ToString = "es-ES" Then
            btnIdioma.BackgroundImage = CargarIcono("ING")
        Else
            btnIdioma.BackgroundImage = CargarIcono("ESP")
        End If

    End Sub
    ''' <summary>
    ''' Returns the display text for a fixed Id. Spanish is used only when the culture is exactly
    ''' "es-ES"; every other culture gets English. An unknown Id does not throw but returns a
    ''' visible "text not defined" placeholder, so a mistyped key shows up on screen instead of
    ''' crashing.
    ''' </summary>
    Public Function Texto_ES(ByVal Id As String) As String

        Dim Espanol As Boolean = (System.Globalization.CultureInfo.CurrentCulture.ToString = "es-ES")

        ' Each branch returns an IIf result (Object), which is converted to String on return.
        Select Case Id

            Case "TituloApp"
                Return IIf(Espanol, "Editor del Menú Radial", "Radial Menu Editor")
            Case "NoConfigXML"
                ' vbCrLf pairs produce blank lines between the paragraphs of the message box.
                Return IIf(Espanol, "No se ha encontrado el Archivo de Configuración 'RadialMenu.xml'" & vbCrLf & vbCrLf & _
                                    "Comprueba que has seleccionado el archivo XML" & _
                                    " correcto y tienes instalado el MOD 'Enhanced customizeable Radial Menu (8.5) v.2.3.1'!!" & vbCrLf & vbCrLf & _
                                    "Más información en la ayuda.", _
                                    "'RadialMenu.xml' Config File not found." & vbCrLf & vbCrLf & _
                                    "Make sure you have selected the correct XML file and you have installed" & _
                                    " 'Enhanced customizeable Radial Menu (8.5) v.2.3.1' MOD!!" & vbCrLf & vbCrLf & _
                                    "More info in help section.")
            Case "DialogoAbrir"
                Return IIf(Espanol, "Selecciona la carpeta 'World_of_Tanks' donde está instalado el juego:", _
                                    "Select 'World_of_Tanks' game folder:")
            Case "DialogoAbrir2"
                Return IIf(Espanol, "Se ha encontrado el archivo de configuración en la carpeta: ", _
                                    "Config file found in folder: ")
            Case "DialogoAbrir3"
                Return IIf(Espanol, "Quieres usarlo?", "Do you want to use it?")
            Case "DialogoAbrirArchivo"
                Return IIf(Espanol, "Selecciona el archivo 'RadialMenu.xml' donde está instalado el MOD...", "Select the 'RadialMenu.xml' file where you have installed the MOD...")
            Case "SinConfiguracion"
                Return IIf(Espanol, "Vacio", "Empty")
            Case "VaciarConfig"
                Return IIf(Espanol, "Quieres borrar todos los comandos?", "Do you want to clear all commands?")

            Case "ERR01"
                Return IIf(Espanol, "ERR-01. Archivo XML no compatible. No se ha encontrado la sección 'RadialMenu.xml'.", "ERR-01. XML file not compatible. 'RadialMenu.xml' Section not found.")
            Case "ERR02"
                Return IIf(Espanol, "ERR-02. Error al cargar archivo XML.", "ERR-02. Error loading XML file.")
            Case "ERR03"
                Return IIf(Espanol, "ERR-03. Error leyendo los detalles del menu.", "ERR-03. Error reading the menu details.")
            Case "ERR04"
                Return IIf(Espanol, "ERR-04. Error al guardar archivo XML.", "ERR-04. Error saving XML file.")
            Case "ERR05"
                Return IIf(Espanol, "ERR-05. Error en Guardar Nodo.", "ERR-05. Error saving Node.")
            Case "ERR06"
                Return IIf(Espanol, "ERR-06. Error en la función 'ListarArchivosEn'.", "ERR-06. Error in 'ListarArchivosEn' function.")
            Case "ERR07"
                Return IIf(Espanol, "ERR-07. Error en la función 'ListarCarpetasEn'.", "ERR-07. Error in 'ListarCarpetasEn' function.")
            Case "ERR08"
                Return IIf(Espanol, "ERR-08. Error en la función 'SoloArchivo'.", "ERR-08. Error in 'SoloArchivo' function.")
            Case "ERR09"
                Return IIf(Espanol, "ERR-09. Error en la función 'SoloNombreArchivo'.", "ERR-09. Error in 'SoloNombreArchivo' function.")
            Case "ERR10"
                Return IIf(Espanol, "ERR-10. Error en la función 'Ruta'.", "ERR-10. Error in 'Ruta' function.")
            Case "ERR11"
                Return IIf(Espanol, "ERR-11. Error en la función 'RemoveAt'.", "ERR-11. Error in 'RemoveAt' function.")
            Case "ERR12"
                Return IIf(Espanol, "ERR-12. Error al cargar las Hotkeys.", "ERR-12. Error loading Hotkeys.")
            Case "ERR13"
                Return IIf(Espanol, "ERR-13. Error en la función 'SacarDatosMenu'.", "ERR-13. Error in 'SacarDatosMenu' function.")
            Case "ERR14"
                Return IIf(Espanol, "ERR-14. Error en la función 'CargarArchivoRuta'.", "ERR-14. Error in 'CargarArchivoRuta' function.")
            Case "ERR15"
                Return IIf(Espanol, "ERR-15. Error en la función 'SoloExtensionArchivo'.", "ERR-15. Error in 'SoloExtensionArchivo' function.")

            Case "GuardarComando1"
                Return IIf(Espanol, "Título requerido!", "Title required!")
            Case "GuardarComando2"
                Return IIf(Espanol, "Texto requerido!", "Text required!")
            Case "GuardarComando3"
                Return IIf(Espanol, "Texto aleatorio requerido!", "Random Texts required!")
            Case "GuardarComando4"
                Return IIf(Espanol, "Hotkey requerida!", "Hotkey required!")
            Case "BorrarHotkey"
                Return IIf(Espanol, "Quieres borrar esta Hotkey?:", "Do you want to delete that Hotkey?:")
            Case "BorrarComando"
                Return IIf(Espanol, "Quieres borrar este Comando?:", "Do you want to delete that Command?:")
            Case "AnadirHotkey1"
                Return IIf(Espanol, "Nueva Hotkey!", "New Hotkey!")
            Case "AnadirHotkey2"
                Return IIf(Espanol, "Escribe aquí el texto del comando y selecciona la tecla rápida!", "Put here your new text and select the Hotkey!")
            Case "AnadirComando"
                Return IIf(Espanol, "Nuevo Comando!", "New Command!")
            Case "AleAnadir"
                Return IIf(Espanol, "Escribe el texto aleatorio!", "Write the random text!")
            Case "AleEditar"
                Return IIf(Espanol, "Edita el texto aleatorio!", "Edit the random text!")
            Case "AleQuitar"
                Return IIf(Espanol, "Quieres borrar el texto aleatorio?", "Do you want to delete the random text?")
            Case "CambiarIdioma"
                Return IIf(Espanol, "Quieres cambiar el idioma al Ingles?" & vbCrLf & "Se perderán los cambios no guardados!", "Do you want to change the language to Spanish?" & vbCrLf & "You will lose any unsaved changes!")
            Case "ProgramadoPor"
                Return IIf(Espanol, "Programado por Evvavex", "Programmed by Evvavex")

            Case "DonarPaypal"
                Return IIf(Espanol, "Invitame a una cervecita! ;-)", "Invite me to a beer! ;-)")
            Case "DirBitcon"
                Return IIf(Espanol, "Mi Dirección Bitcoin...", "My Bitcoin Address...")
            Case "TextoAcercade2"
                Return IIf(Espanol, "Hola a todos!!!" & vbCrLf & vbCrLf & _
                                    "Lo primero de todo !! Gracias por usar mi programa !!" & vbCrLf & vbCrLf & _
                                    "Este programa que he creado sirve para editar de manera fácil y visual el archivo de configuración XML del 'Enhanced customizeable Radial Menu MOD'" & _
                                    " creado por ModderOne y modificado por ModderTwo." & vbCrLf & vbCrLf & _
                                    "Podéis encontrar este MOD en el siguiente post:", _
                                    "Hi all!!" & vbCrLf & vbCrLf & _
                                    "First of all !! Thanks for using my program !!" & vbCrLf & vbCrLf & _
                                    "I created this program for editing easily and visually the XML configuration file of 'Enhanced customizeable Radial Menu MOD'" & _
                                    " created by ModderOne and modified by ModderTwo." & vbCrLf & vbCrLf & _
                                    "You can find this mod in the next post:")
            Case "TextoAcercade3"
                Return IIf(Espanol, "Si te gusta mi trabajo y quieres, puedes hacerme una donación de Bitcoins o a través de Paypal.", "If you like my work and if you want, you can make me a donation of Bitcoins or by Paypal.")
            Case "TextoAcercade4"
                Return IIf(Espanol, "Historial de Actualizaciones:", "Changelog:")
            Case "TextoAcercade5"
                ' Unlike the other entries, this one reads a file on every call, choosing the file
                ' name and the not-found message by language. Any missing, unreadable or blank
                ' file yields the message instead.
                Return LeerArchivoTexto(IIf(Espanol, "Historial.txt", "Changelog.txt"), _
                                        IIf(Espanol, "No se ha encontrado el archivo 'Historial.txt'", _
                                                     "'Changelog.txt' file not found."))
            Case "FuncionaCon"
                Return IIf(Espanol, "Funciona con la versión:" & vbCrLf & "'Enhanced customizeable Radial Menu (8.5) v.2.3.1'", "Works with version:" & vbCrLf & "'Enhanced customizeable Radial Menu (8.5) v.2.3.1'")

            Case "AsignarAlias"
                Return IIf(Espanol, "Quieres asignar un Alias al tanque? Se perderá la configuración específica del tanque.", "Do you want to assign an alias to the tank? Specific settings will be lost.")
            Case "AliasAnadir"
                Return IIf(Espanol, "Escribe el nombre del Alias que quieres crear!", "Write the name of the Alias you want to create!")
            Case "AliasEditar"
                Return IIf(Espanol, "Edita el nombre del Alias!", "Edit the Alias name!")
            Case "AliasQuitar"
                Return IIf(Espanol, "Quieres borrar el Alias? Se quitará el Alias de los tanques que lo tuvieran asignado.", "Do you want to delete that Alias? Alias will be removed from tanks that had assigned.")
            ' These six ids are lowercase, unlike the other keys. "china" gives the same text in
            ' both languages.
            Case "china"
                Return IIf(Espanol, "China", "China")
            Case "france"
                Return IIf(Espanol, "Francia", "France")
            Case "germany"
                Return IIf(Espanol, "Alemania", "Germany")
            Case "uk"
                Return IIf(Espanol, "R.U.", "U.K.")
            Case "ussr"
                Return IIf(Espanol, "U.R.S.S.", "U.S.S.R.")
            Case "usa"
                Return IIf(Espanol, "E.E.U.U.", "U.S.A.")

            Case "ExisteAlias"
                Return IIf(Espanol, "El Alias ya existe!", "Alias already exists!")
            Case "GuardarConfigXML"
                Return IIf(Espanol, "Quieres guardar el archivo de Configuración?", "Do you want to save the config file?")
            Case "GuardarConfigXML2"
                Return IIf(Espanol, "Tienes seleccionado un comando y puedes perder los cambios realizados si no lo guardas." & vbCrLf & _
                                    "Quieres guardar el archivo de Configuración de todos modos?" & vbCrLf & vbCrLf & _
                                    "Pulsa NO para continuar modificando el comando.", _
                                    "You have selected a Command and you can lose changes made if you don't save it." & vbCrLf & _
                                    "Do you want to save the config file anyway?" & vbCrLf & vbCrLf & _
                                    "Press NO to continue modifying the command.")

            Case "CabeceraTanques"
                Return IIf(Espanol, "<<<-- TANQUES -->>>", "<<<-- TANKS -->>>")
            Case "FIX"
                Return IIf(Espanol, "Se ha encontrado un fallo en el archivo XML. ¿Desea corregirlo?", "Found an error in the XML file. Do you want to fix it?")

            ' Any Id not listed above ends up here.
            Case Else
                Return IIf(Espanol, "ERR-99. TEXTO SIN DEFINIR!!", "ERR-99. TEXT NOT DEFINED!!")
        End Select


    End Function
    ''' <summary>
    ''' Resolves NombreArchivo through Ruta with an empty second argument, reads the whole file with
    ''' StreamReader, and returns it trimmed. Every exception, such as a missing file or denied
    ''' access, returns TextoPredeterminado instead of propagating.
    ''' </summary>
    Public Function LeerArchivoTexto(ByVal NombreArchivo As String, ByVal TextoPredeterminado As String) As String
        Try
            Dim Obj As New IO.StreamReader(Ruta(NombreArchivo, ""))
            Dim Texto As String = Obj.ReadToEnd
            ' A file that is empty or holds only whitespace counts as absent, so the default text
            ' is returned.
            If Not Texto.Trim = "" Then
                Texto = Texto.Trim
            Else
                Texto = TextoPredeterminado
            End If
            Obj.Close()
            Obj.Dispose()
            Return Texto
        Catch ex As Exception
            Return TextoPredeterminado
        End Try
    End Function
    Private Sub btnIdioma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIdioma.Click


        ' Declining leaves the culture, controls and MiMenu untouched.
        If MsgBox(Texto_ES("CambiarIdioma"), MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.Yes Then
            CambiarES_EN(sender, e)
        End If

    End Sub
#End Region

#Region "Acercade"
    ''' <summary>
    ''' The labels are refilled each time the panel opens, so they follow the language in force at
    ''' that moment, and the changelog file is read again.
    ''' </summary>
    Private Sub btnAcercade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcercade.Click


        MostrarAcercade(True)

        lblAcercade1.Text = Texto_ES("TituloApp")


        lblProgramadoPor.Text = Texto_ES("ProgramadoPor")
        btnDonarPaypal.Text = Texto_ES("DonarPaypal")
        lblDireccionBTC.Text = Texto_ES("DirBitcon")
        lblAcercade2.Text = Texto_ES("TextoAcercade2")
        lblAcercade3.Text = Texto_ES("TextoAcercade3")
        lblActualizaciones.Text = Texto_ES("TextoAcercade4")
        txtActualizaciones.Text = Texto_ES("TextoAcercade5")
        lblFuncionaCon.Text = Texto_ES("FuncionaCon")
        ' Puts the panel at the fixed position (8, 3) each time it opens.
        boxAcercade.Left = 8
        boxAcercade.Top = 3

    End Sub
    Private Sub btnSalirAcercade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalirAcercade.Click

        ' After hiding the panel, MostrarMenus is called to restore the menu views.
        MostrarAcercade(False)
        MostrarMenus()

    End Sub
    ''' <summary>
    ''' A single flag drives both sides. True hides the editing boxes and the file, language and
    ''' about buttons and shows boxAcercade, and False reverses this. Any new top-level control that
    ''' should give way to the about panel needs a line here.
    ''' </summary>
    Public Sub MostrarAcercade(ByVal Visible As Boolean)
        'Aqui ocultamos cosas para mostrar el Acerca de
        boxTipo.Visible = Not Visible
        boxClase.Visible = Not Visible
        boxEspecifico.Visible = Not Visible
        boxVacio1.Visible = Not Visible
        boxCmds.Visible = Not Visible
        boxMapas.Visible = Not Visible
        boxVacio2.Visible = Not Visible
        boxRadial.Visible = Not Visible
        boxHotkeys.Visible = Not Visible
        boxComando.Visible = Not Visible
        btnRecargarConfiguracion.Visible = Not Visible
        btnGuardarConfiguracion.Visible = Not Visible
        btnAbrirConfig.Visible = Not Visible
        btnVaciarConfig.Visible = Not Visible
        btnIdioma.Visible = Not Visible
        btnAcercade.Visible = Not Visible
        boxAcercade.Visible = Visible

    End Sub
    Private Sub btnDonarPaypal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDonarPaypal.Click
        ' Process.Start with a URL opens the donation page in the system's default browser.
        Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_donations&business=PAYPAL_BUTTON_ID&lc=ES&currency_code=EUR&bn=PP%2dDonationsBF%3abtn_donate_LG%2egif%3aNonHosted")
    End Sub
    Private Sub picLogoBitcoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLogoBitcoin.Click
        Process.Start("http://bitcoin.org")
    End Sub
    Private Sub lblDirecionPost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDirecionPost.Click
        ' Opens the forum thread in the default browser.
        Process.Start("http://forum.worldoftanks.eu/index.php?/topic/184767-enhanced-customizeable-radial-menu-84-v23/")
    End Sub
#End Region

#Region "Botones Archivo"


    ''' <summary>
    ''' After confirmation, replaces the configuration with a fresh one rather than editing the
    ''' existing object. The menu-map key is reset to left Alt, the default map image is shown, and
    ''' the hotkey list and menu view are reloaded.
    ''' </summary>
    Private Sub btnVaciarConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVaciarConfig.Click
        If MsgBox(Texto_ES("VaciarConfig"), MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.Yes Then
            MiMenu = Nothing
            IniciarVariableMiMenu()
            ' This must follow IniciarVariableMiMenu, because MiMenu is Nothing until that call
            ' creates it.
            MiMenu.TeclaMenuMapa = "KEY_LALT"
            ' The image path is resolved through Ruta like the other program files.
            picPing.Load(Ruta("\Mapas\Default.png", ""))

            CargarHotkeys()
            ElegirMenu(False)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Index 0 of cmbCmdsAlias means "no alias". Choosing an alias for an item whose Tipo is
    ''' "Tanque" wipes that tank's own command lists, because an alias replaces specific settings.
    ''' Choosing index 0, or any item that is not a tank, clears the alias instead.
    ''' </summary>
    Private Sub cmbCmdsAlias_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCmdsAlias.SelectedIndexChanged

        ' The selected tank-list entry is cast to ListItemTanque. Its Indice addresses
        ' MiMenu.MenuTanquesEspecificos.
        Dim MiTanque As ListItemTanque = cmbEspecificoTanques.SelectedItem
        Dim vacio() As Comandos

        ' And evaluates both sides, so a tank item must be selected even when the alias index is
        ' 0.
        If cmbCmdsAlias.SelectedIndex > 0 And MiTanque.Tipo = "Tanque" Then
            ' The prompt is needed only if at least one of the three lists holds commands, judged
            ' by EstaVacio. With all three empty there is nothing to lose.
            If Not EstaVacio(MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosComunes) Or _
                Not EstaVacio(MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosEquipo) Or _
                Not EstaVacio(MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosEnemigo) Then

                ' Yes discards the tank's commands. No keeps them and takes the alias selection
                ' back.
                If MsgBox(Texto_ES("AsignarAlias"), MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.Yes Then
                    ' Upper bound 5 gives six default-valued slots. Each list gets its own array.
                    vacio = New Comandos(5) {}
                    MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosComunes = vacio
                    ' Clone returns Object, and the assignment converts it back to a Comandos
                    ' array.
                    MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosEquipo = vacio.Clone()
                    MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosEnemigo = vacio.Clone()
                    ' The alias is stored as the text of the selected combo item.
                    MiMenu.MenuTanquesEspecificos(MiTanque.Indice).AliasTanque = CType(cmbCmdsAlias.SelectedItem, String)
                Else
                    'Si da que no no cambia el alias
                    cmbCmdsAlias.SelectedIndex = 0
                End If
            Else

                ' Nothing specific exists to lose, so the same reset happens without asking.
                vacio = New Comandos(5) {}
                MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosComunes = vacio
                MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosEquipo = vacio.Clone()
                MiMenu.MenuTanquesEspecificos(MiTanque.Indice).ComandosEnemigo = vacio.Clone()
                MiMenu.MenuTanquesEspecificos(MiTanque.Indice).AliasTanque = CType(cmbCmdsAlias.SelectedItem, String)

            End If

        Else
            ' Items with a negative Indice are left untouched. Otherwise the alias is cleared,
            ' which makes the tank use its own (possibly empty) command lists again.
            If MiTanque.Indice >= 0 Then MiMenu.MenuTanquesEspecificos(MiTanque.Indice).AliasTanque = ""
        End If

        ' Redraws the menu view for the current selection after any of the branches above.
        ElegirMenu(False)
        MiTanque = Nothing
    End Sub


End Class
