' Drives the menu-editing screens of the main form. MostrarMenus shows or hides group boxes to
' match the selected menu type: general, class, specific tank, map or hotkeys. SacarDatosMenu
' fills the six radial slot controls and an overflow combo from a Comandos array. The save button
' checks the command editor fields and then calls ElegirComandoEnMatriz, and AgregarComandoNuevo
' appends to whichever MiMenu array the current radio buttons point at. MostrarMenus and
' AgregarComandoNuevo both read the same RbTipo_*, RbClase_* and RbCmds_* selections, so what is
' shown and where a new command lands stay in step only while those selections are unchanged.
Imports System.IO, System.Xml
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each menu type gets its own separate If block, not an ElseIf chain, and each block sets the
    ''' visibility of every control it handles. If more than one type button were checked, the later
    ''' block would win for the controls they share.
    ''' </summary>
    Public Sub MostrarMenus()

        If Me.RbTipo_General.Checked = True Then
            Me.boxClase.Visible = False
            Me.boxEspecifico.Visible = False
            Me.boxVacio1.Visible = True
            Me.boxCmds.Visible = True
            Me.lblCmdsAlias.Visible = False
            Me.cmbCmdsAlias.Visible = False
            Me.btnCmdMostrarAlias.Visible = False
            Me.boxMapas.Visible = False
            Me.boxVacio2.Visible = False
            Me.boxRadial.Visible = True
            Me.RbCmds_Comunes.Visible = True
            Me.RbCmds_Equipo.Visible = True
            Me.RbCmds_Enemigo.Visible = True
            Me.boxHotkeys.Visible = False
            ' Leaving hotkey mode clears the hotkey list selection so no stale row stays selected
            ' in the hidden box. The hotkey block further down does not clear it.
            Me.lstHotkeys.SelectedIndices.Clear()
        End If

        If Me.RbTipo_Clase.Checked = True Then
            Me.boxClase.Visible = True
            Me.boxEspecifico.Visible = False
            Me.boxVacio1.Visible = False
            Me.boxCmds.Visible = True
            Me.lblCmdsAlias.Visible = False
            Me.cmbCmdsAlias.Visible = False
            Me.btnCmdMostrarAlias.Visible = False
            Me.boxMapas.Visible = False
            Me.boxVacio2.Visible = False
            Me.boxRadial.Visible = True
            Me.RbCmds_Comunes.Visible = True
            Me.RbCmds_Equipo.Visible = True
            Me.RbCmds_Enemigo.Visible = True
            Me.boxHotkeys.Visible = False
            Me.lstHotkeys.SelectedIndices.Clear()

        End If

        If Me.RbTipo_Especifico.Checked = True Then
            ' The selected combo item's Tipo decides the layout. The "Tanque", "Alias" and
            ' "cabecera" values are compared as exact, case-sensitive strings, so an item with any
            ' other Tipo leaves the tank-specific controls as they were.
            Dim selectedTanque As ListItemTanque = Me.cmbEspecificoTanques.SelectedItem
            Me.boxEspecifico.Visible = True
            Me.boxClase.Visible = False
            Me.boxVacio1.Visible = False
            Me.boxMapas.Visible = False
            Me.boxHotkeys.Visible = False
            Me.lstHotkeys.SelectedIndices.Clear()

            ' Indice is used directly as the position in MenuTanquesEspecificos, and a negative
            ' Indice skips the image and label loading.
            If selectedTanque.Tipo = "Tanque" AndAlso selectedTanque.Indice >= 0 Then
                ' The outline and flag images are loaded by building paths under the Contornos and
                ' Iconos folders from the file name and nation stored in that tank's menu entry.
                ' The nation's display text comes from Texto_ES.
                Me.picContornoTanque.Load(Me.Ruta("\Contornos\" & Me.MiMenu.MenuTanquesEspecificos(selectedTanque.Indice).NombreArchivoTanque, ""))
                Me.picNacion.Load(Me.Ruta("\Iconos\" & Me.MiMenu.MenuTanquesEspecificos(selectedTanque.Indice).Nacion & ".png", ""))
                Me.lblNacion.Text = Me.Texto_ES(Me.MiMenu.MenuTanquesEspecificos(selectedTanque.Indice).Nacion)
                Me.lblCmdsAlias.Visible = True
                Me.cmbCmdsAlias.Visible = True
                Me.btnCmdMostrarAlias.Visible = True
                Me.boxVacio2.Visible = False
                ' A selection in cmbCmdsAlias past the first entry hides the radial box and the
                ' three category buttons, leaving only the command box. SelectedIndex 0, or -1
                ' with nothing selected, keeps the full category layout.
                If Me.cmbCmdsAlias.SelectedIndex > 0 Then
                    Me.boxCmds.Visible = True
                    Me.boxRadial.Visible = False
                    Me.RbCmds_Comunes.Visible = False
                    Me.RbCmds_Equipo.Visible = False
                    Me.RbCmds_Enemigo.Visible = False
                Else
                    Me.boxCmds.Visible = True
                    Me.boxRadial.Visible = True
                    Me.RbCmds_Comunes.Visible = True
                    Me.RbCmds_Equipo.Visible = True
                    Me.RbCmds_Enemigo.Visible = True
                End If
            End If

            If selectedTanque.Tipo = "Alias" Then
                Me.picContornoTanque.Image = Nothing
                Me.picNacion.Image = Nothing
                Me.lblNacion.Text = ""
                Me.lblCmdsAlias.Visible = False
                Me.cmbCmdsAlias.Visible = False
                Me.btnCmdMostrarAlias.Visible = False
                Me.boxVacio2.Visible = False
                Me.boxCmds.Visible = True
                Me.boxRadial.Visible = True
                Me.RbCmds_Comunes.Visible = True
                Me.RbCmds_Equipo.Visible = True
                Me.RbCmds_Enemigo.Visible = True
            End If

            ' Header rows cannot hold commands, so the command and radial boxes are hidden and the
            ' boxVacio2 filler is shown in their place.
            If selectedTanque.Tipo = "cabecera" Then
                Me.picContornoTanque.Image = Nothing
                Me.picNacion.Image = Nothing
                Me.lblNacion.Text = ""
                Me.lblCmdsAlias.Visible = False
                Me.cmbCmdsAlias.Visible = False
                Me.btnCmdMostrarAlias.Visible = False
                Me.boxVacio2.Visible = True
                Me.boxCmds.Visible = False
                Me.boxRadial.Visible = False
            End If

            ' This only drops the local reference. The combo item itself is untouched.
            selectedTanque = Nothing
        End If

        ' Map mode shows the radial box but hides the category box. The Comunes, Equipo and
        ' Enemigo buttons are not touched here, so they keep whatever visibility the previous mode
        ' left.
        If Me.RbTipo_Mapa.Checked = True Then
            Me.boxClase.Visible = False
            Me.boxEspecifico.Visible = False
            Me.boxVacio1.Visible = True
            Me.boxCmds.Visible = False
            Me.lblCmdsAlias.Visible = False
            Me.cmbCmdsAlias.Visible = False
            Me.btnCmdMostrarAlias.Visible = False
            Me.boxMapas.Visible = True
            Me.boxVacio2.Visible = False
            Me.boxRadial.Visible = True
            Me.boxHotkeys.Visible = False
            Me.lstHotkeys.SelectedIndices.Clear()
        End If

        ' Hotkey mode leaves lstHotkeys' current selection in place, unlike the other modes.
        If Me.RbTipo_HotKeys.Checked = True Then
            Me.boxClase.Visible = False
            Me.boxEspecifico.Visible = False
            Me.boxVacio1.Visible = True
            Me.boxCmds.Visible = False
            Me.lblCmdsAlias.Visible = False
            Me.cmbCmdsAlias.Visible = False
            Me.btnCmdMostrarAlias.Visible = False
            Me.boxMapas.Visible = False
            Me.boxVacio2.Visible = True
            Me.boxRadial.Visible = False
            Me.boxHotkeys.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Datos(0) through Datos(5) are written into the controls named RbCmd0 to RbCmd5, lblCmd0 to
    ''' lblCmd5 and lblTxtCmd0 to lblTxtCmd5, found by name through GetControlByName. Every entry
    ''' from index 6 on adds only its Titulo to cmbRbCmd6. For example, 9 entries (UBound 8) fill
    ''' the six slots and put entries 6, 7 and 8 in the combo, which is then shown because 8 &gt; 5.
    ''' With exactly 6 entries the combo stays empty and hidden.
    ''' </summary>
    Public Sub SacarDatosMenu(ByVal Datos() As Comandos)
        Dim x As Integer
        Try
            ' A Nothing array returns before the combo is cleared, so the controls keep their
            ' previous contents.
            If IsNothing(Datos) Then Exit Sub
            Me.cmbRbCmd6.Items.Clear()
            For x = 0 To UBound(Datos)
                If x < 6 Then
                    If Not IsNothing(Datos(x).Icono) Then
                        ' A missing icon clears the slot image. A missing title or text shows the
                        ' localized "SinConfiguracion" string instead.
                        CType(Me.GetControlByName("RbCmd" & CStr(x)), RadioButton).Image = Me.CargarIcono(Datos(x).Icono)
                    Else
                        CType(Me.GetControlByName("RbCmd" & CStr(x)), RadioButton).Image = Nothing
                    End If
                    If Not IsNothing(Datos(x).Titulo) Then
                        ' An ampersand is doubled because a WinForms Label treats a single "&" as
                        ' a mnemonic prefix and would hide it.
                        CType(Me.GetControlByName("lblCmd" & CStr(x)), Label).Text = Datos(x).Titulo.Replace("&", "&&")
                    Else
                        CType(Me.GetControlByName("lblCmd" & CStr(x)), Label).Text = Me.Texto_ES("SinConfiguracion")
                    End If
                    If Not IsNothing(Datos(x).Texto) Then
                        CType(Me.GetControlByName("lblTxtCmd" & CStr(x)), Label).Text = Datos(x).Texto.Replace("&", "&&")
                    Else
                        CType(Me.GetControlByName("lblTxtCmd" & CStr(x)), Label).Text = Me.Texto_ES("SinConfiguracion")
                    End If
                Else
                    Me.cmbRbCmd6.Items.Add(Datos(x).Titulo)
                End If
            Next
            ' RbCmd6 always ends hidden here. The reset is followed by recomputed flags: btnRbCmd6
            ' is shown only when EstaCompleto(Datos) returns True, and the combo only when there
            ' are more than six entries.
            Me.RbCmd6.Visible = False
            Me.cmbRbCmd6.Visible = False
            Me.btnRbCmd6.Visible = False
            Me.btnRbCmd6.Visible = IIf(Me.EstaCompleto(Datos) = True, True, False)
            Me.cmbRbCmd6.Visible = IIf(UBound(Datos) > 5, True, False)
            ' The whole array is kept in the combo's Tag so other handlers can reach the full
            ' Comandos behind each overflow title.
            Me.cmbRbCmd6.Tag = Datos
            ' The command editor is disabled after every reload, so no slot is being edited until
            ' something re-enables it.
            Me.boxComando.Enabled = False
        Catch ex As Exception
            ' Any failure is reported with the ERR13 text plus the exception message. This
            ' includes a control name that GetControlByName cannot resolve, which makes the
            ' property access fail. Slots filled before the failure keep their new values.
            MsgBox(Me.Texto_ES("ERR13") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, Me.TituloApp)
        End Try
    End Sub

    ''' <summary>
    ''' The fields are checked in a fixed order: title, icon, text, random-text parts, then hotkey.
    ''' The first failure stops the save and puts focus on the field to fix, so only one problem is
    ''' reported per click.
    ''' </summary>
    Private Sub btnGuardarComando_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuardarComando.Click
        If Me.txtTitulo.Text.Trim = "" Then
            MsgBox(Me.Texto_ES("GuardarComando1"), MsgBoxStyle.OkOnly, Me.TituloApp)
            Me.txtTitulo.Focus()
            Exit Sub
        End If

        ' An icon is required except in hotkey mode or when RbCmd6 is the selected slot. A missing
        ' icon opens the icon list instead of showing a message.
        If Not ((Me.RbTipo_HotKeys.Checked = True) Or (Me.RbCmd6.Checked = True)) AndAlso Me.cmbIconos.Text = "" Then
            Me.cmbIconos.DroppedDown = True
            Exit Sub
        End If

        If Me.txtTexto.Text.Trim = "" Then
            MsgBox(Me.Texto_ES("GuardarComando2"), MsgBoxStyle.OkOnly, Me.TituloApp)
            Me.txtTexto.Focus()
            Exit Sub
        End If

        ' Text containing the "%(randpart)s" placeholder needs at least one entry in
        ' cmbTextoAleatorio to draw from.
        If Me.txtTexto.Text.Contains("%(randpart)s") AndAlso Me.cmbTextoAleatorio.Items.Count = 0 Then
            MsgBox(Me.Texto_ES("GuardarComando3"), MsgBoxStyle.OkOnly, Me.TituloApp)
            Me.btnTxtAleAnadir.Focus()
            Exit Sub
        End If

        ' Hotkey mode and slot 6 need a captured key combination. The check compares
        ' lblFinalHotkey against the literal "No Hotkey" text, so that label must show exactly
        ' this string when no key is set.
        If ((Me.RbTipo_HotKeys.Checked = True) Or (Me.RbCmd6.Checked = True)) AndAlso Me.lblFinalHotkey.Text = "No Hotkey" Then
            MsgBox(Me.Texto_ES("GuardarComando4"), MsgBoxStyle.OkOnly, Me.TituloApp)
            Me.txtHotKeys.Focus()
            Exit Sub
        End If

        ' The checked fields are passed on to ElegirComandoEnMatriz with False. The delete button
        ' calls the same routine with True.
        Me.ElegirComandoEnMatriz(False)

    End Sub

    Private Sub btnBorrarComando_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBorrarComando.Click
        Me.ElegirComandoEnMatriz(True)
    End Sub

    ''' <summary>
    ''' The hotkey box, the save-configuration button and the menu-type selector are always switched
    ''' together by one flag.
    ''' </summary>
    Public Sub BotonesModoHotkey(ByVal Habilitados As Boolean)
        Me.boxHotkeys.Enabled = Habilitados
        Me.btnGuardarConfiguracion.Enabled = Habilitados
        Me.boxTipo.Enabled = Habilitados
    End Sub

    ''' <summary>
    ''' The target array is chosen from the same radio buttons MostrarMenus reads. Each append uses
    ''' the array's Length as the new upper bound, so ReDim Preserve grows it by one and the new
    ''' command sits last. For example, 4 entries give NuevaLong = 4, the array becomes indices 0 to
    ''' 4, and the new command is at index 4. Only Titulo and Texto are set. The target array must
    ''' already exist, because Length is read from it.
    ''' </summary>
    Public Sub AgregarComandoNuevo(ByVal Titulo As String, ByVal Texto As String)
        Dim NuevaLong As Int32, SelectedTanque As ListItemTanque
        If Me.RbTipo_General.Checked = True Then
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuTanques.ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuTanques.ComandosComunes(NuevaLong)
                Me.MiMenu.MenuTanques.ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuTanques.ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuTanques.ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuTanques.ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuTanques.ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuTanques.ComandosEquipo(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuTanques.ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuTanques.ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuTanques.ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuTanques.ComandosEnemigo(NuevaLong).Texto = Texto
            End If
        End If
        ' In class mode the checked class button selects one of MenuLigeros, MenuMedianos,
        ' MenuPesados, MenuAntiTanques or MenuArtis. Within that class, RbCmds_* picks the common,
        ' team or enemy list, the same as in general mode.
        If (Me.RbTipo_Clase.Checked = True) And (Me.RbClase_Ligero.Checked = True) Then
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuLigeros.ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuLigeros.ComandosComunes(NuevaLong)
                Me.MiMenu.MenuLigeros.ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuLigeros.ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuLigeros.ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuLigeros.ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuLigeros.ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuLigeros.ComandosEquipo(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuLigeros.ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuLigeros.ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuLigeros.ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuLigeros.ComandosEnemigo(NuevaLong).Texto = Texto
            End If
        End If
        If (Me.RbTipo_Clase.Checked = True) And (Me.RbClase_Medio.Checked = True) Then
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuMedianos.ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuMedianos.ComandosComunes(NuevaLong)
                Me.MiMenu.MenuMedianos.ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuMedianos.ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuMedianos.ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuMedianos.ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuMedianos.ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuMedianos.ComandosEquipo(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuMedianos.ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuMedianos.ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuMedianos.ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuMedianos.ComandosEnemigo(NuevaLong).Texto = Texto
            End If
        End If
        If (Me.RbTipo_Clase.Checked = True) And (Me.RbClase_Pesado.Checked = True) Then
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuPesados.ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuPesados.ComandosComunes(NuevaLong)
                Me.MiMenu.MenuPesados.ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuPesados.ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuPesados.ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuPesados.ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuPesados.ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuPesados.ComandosEquipo(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuPesados.ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuPesados.ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuPesados.ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuPesados.ComandosEnemigo(NuevaLong).Texto = Texto
            End If
        End If
        If (Me.RbTipo_Clase.Checked = True) And (Me.RbClase_AT.Checked = True) Then
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuAntiTanques.ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuAntiTanques.ComandosComunes(NuevaLong)
                Me.MiMenu.MenuAntiTanques.ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuAntiTanques.ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuAntiTanques.ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuAntiTanques.ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuAntiTanques.ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuAntiTanques.ComandosEquipo(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuAntiTanques.ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuAntiTanques.ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuAntiTanques.ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuAntiTanques.ComandosEnemigo(NuevaLong).Texto = Texto
            End If
        End If
        If (Me.RbTipo_Clase.Checked = True) And (Me.RbClase_Arty.Checked = True) Then
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuArtis.ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuArtis.ComandosComunes(NuevaLong)
                Me.MiMenu.MenuArtis.ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuArtis.ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuArtis.ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuArtis.ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuArtis.ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuArtis.ComandosEquipo(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuArtis.ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuArtis.ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuArtis.ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuArtis.ComandosEnemigo(NuevaLong).Texto = Texto
            End If
        End If
        If Me.RbTipo_Especifico.Checked = True Then
            ' The position in MenuTanquesEspecificos comes from the selected combo item's Indice,
            ' the same value MostrarMenus uses for the tank images.
            SelectedTanque = Me.cmbEspecificoTanques.SelectedItem
            If Me.RbCmds_Comunes.Checked = True Then
                NuevaLong = Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosComunes.Length
                ReDim Preserve Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosComunes(NuevaLong)
                Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosComunes(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosComunes(NuevaLong).Texto = Texto
            End If
            If Me.RbCmds_Equipo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEquipo.Length
                ReDim Preserve Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEquipo(NuevaLong)
                Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEquipo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEquipo(NuevaLong).Texto = Texto

            End If
            If Me.RbCmds_Enemigo.Checked = True Then
                NuevaLong = Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEnemigo.Length
                ReDim Preserve Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEnemigo(NuevaLong)
                Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEnemigo(NuevaLong).Titulo = Titulo
                Me.MiMenu.MenuTanquesEspecificos(SelectedTanque.Indice).ComandosEnemigo(NuevaLong).Texto = Texto
            End If
            SelectedTanque = Nothing
        End If
        If Me.RbTipo_Mapa.Checked = True Then
            ' The map is located by cmbMapas.SelectedIndex, so the combo order must match the
            ' order of MiMenu.MenuMapas. Maps have one command list, so no category button is
            ' consulted.
            NuevaLong = Me.MiMenu.MenuMapas(Me.cmbMapas.SelectedIndex).ComandosMapa.Length
            ReDim Preserve Me.MiMenu.MenuMapas(Me.cmbMapas.SelectedIndex).ComandosMapa(NuevaLong)
            Me.MiMenu.MenuMapas(Me.cmbMapas.SelectedIndex).ComandosMapa(NuevaLong).Titulo = Titulo
            Me.MiMenu.MenuMapas(Me.cmbMapas.SelectedIndex).ComandosMapa(NuevaLong).Texto = Texto

        End If
        ' Hotkeys are a single flat list. Each new hotkey starts with ModoChat set to "Team".
        If Me.RbTipo_HotKeys.Checked = True Then
            NuevaLong = Me.MiMenu.HotKeys.Length
            ReDim Preserve Me.MiMenu.HotKeys(NuevaLong)
            Me.MiMenu.HotKeys(NuevaLong).Titulo = Titulo
            Me.MiMenu.HotKeys(NuevaLong).Texto = Texto
            Me.MiMenu.HotKeys(NuevaLong).ModoChat = "Team"
        End If
    End Sub

End Class
