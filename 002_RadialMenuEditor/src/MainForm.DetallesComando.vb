' This partial form is the editor for a single command record. It copies one command between the
' detail controls and a slot in a command array, and the slot is chosen by the checked menu type,
' class, command group and radial button. ElegirComandoEnMatriz picks the array and calls the RB
' helpers. Those helpers turn the checked radial button into an index and then call the Mostrar,
' Guardar or Borrar routines. Hotkey commands live in MiMenu.HotKeys and are mirrored row by row
' in lstHotkeys. The rest covers random-text variants, macro insertion, a text preview with sample
' values, and saving or reloading the configuration by clearing MiMenu and running MainForm_Load
' again.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Gestión de Diseño y Configuraciones [Menus, RadiaButtons, Detalle Comandos]"

    ''' <summary>
    ''' Borrar True deletes the selected slot and False writes the detail controls into it. The
    ''' target array comes from the checked radio buttons. For example, Borrar False with General
    ''' and Equipo checked writes into MenuTanques.ComandosEquipo. In each single-line If the Else
    ''' belongs to the inner If Borrar, so the group check only decides whether anything happens.
    ''' </summary>
    Public Sub ElegirComandoEnMatriz(ByVal Borrar As Boolean)
        If RbTipo_General.Checked Then
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuTanques.ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuTanques.ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuTanques.ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuTanques.ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuTanques.ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuTanques.ComandosEnemigo)
        End If

        ' A class block runs only when the class type is checked and that specific class button is
        ' checked too. Each block is a separate If, so the radio groups alone keep more than one
        ' block from firing.
        If RbTipo_Clase.Checked And RbClase_Ligero.Checked Then
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuLigeros.ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuLigeros.ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuLigeros.ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuLigeros.ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuLigeros.ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuLigeros.ComandosEnemigo)
        End If

        If RbTipo_Clase.Checked And RbClase_Medio.Checked Then
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuMedianos.ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuMedianos.ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuMedianos.ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuMedianos.ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuMedianos.ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuMedianos.ComandosEnemigo)
        End If

        If RbTipo_Clase.Checked And RbClase_Pesado.Checked Then
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuPesados.ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuPesados.ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuPesados.ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuPesados.ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuPesados.ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuPesados.ComandosEnemigo)
        End If

        If RbTipo_Clase.Checked And RbClase_AT.Checked Then
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosEnemigo)
        End If

        If RbTipo_Clase.Checked And RbClase_Arty.Checked Then
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuArtis.ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuArtis.ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuArtis.ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuArtis.ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuArtis.ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuArtis.ComandosEnemigo)
        End If

        If RbTipo_Especifico.Checked Then
            ' The array index comes from the item's Indice, not from the combo position. The combo
            ' can therefore be ordered differently from MenuTanquesEspecificos.
            Dim TanqueSeleccionado As ListItemTanque = cmbEspecificoTanques.SelectedItem
            If RbCmds_Comunes.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(TanqueSeleccionado.Indice).ComandosComunes) Else GuardarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(TanqueSeleccionado.Indice).ComandosComunes)
            If RbCmds_Equipo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(TanqueSeleccionado.Indice).ComandosEquipo) Else GuardarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(TanqueSeleccionado.Indice).ComandosEquipo)
            If RbCmds_Enemigo.Checked Then If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(TanqueSeleccionado.Indice).ComandosEnemigo) Else GuardarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(TanqueSeleccionado.Indice).ComandosEnemigo)
            TanqueSeleccionado = Nothing
        End If

        If RbTipo_Mapa.Checked Then
            ' Maps have one command array each with no group split. cmbMapas.SelectedIndex is used
            ' directly as the MenuMapas index, so the combo order has to match the array order.
            If Borrar Then BorrarDetallesComandoRB(MiMenu.MenuMapas(cmbMapas.SelectedIndex).ComandosMapa) Else GuardarDetallesComandoRB(MiMenu.MenuMapas(cmbMapas.SelectedIndex).ComandosMapa)
        End If

        If RbTipo_HotKeys.Checked Then
            If Borrar Then
                ' With no row selected this leaves the method early, so the ElegirMenu refresh at
                ' the end is skipped as well.
                If lstHotkeys.SelectedIndices.Count < 1 Then Exit Sub
                ' Only the first selected row is considered. Row order equals HotKeys order
                ' because CargarHotkeys fills the list in array order.
                If MsgBox(Texto_ES("BorrarHotkey") & vbCrLf & vbCrLf & lstHotkeys.SelectedItems.Item(0).Text & vbCrLf & lstHotkeys.SelectedItems.Item(0).SubItems(1).Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then RemoveAt(MiMenu.HotKeys, lstHotkeys.SelectedIndices.Item(0))
            Else
                ' The first selected row index is used as the HotKeys index. If the title is a
                ' reserved empty word, GuardarDetallesComando comes back into this method with
                ' Borrar True.
                GuardarDetallesComando(MiMenu.HotKeys, lstHotkeys.SelectedIndices.Item(0))
            End If
            ' The list is rebuilt after every save or delete so that row indices again match
            ' HotKeys indices.
            CargarHotkeys()
            ' The add handler passes False here, and both the save and delete paths pass True.
            BotonesModoHotkey(True)
        End If
        ElegirMenu(False)
    End Sub

    ''' <summary>
    ''' A single handler serves all seven radial buttons. A click reloads the selection through
    ''' ElegirMenu(True) and puts the caret in the title box.
    ''' </summary>
    Private Sub RbRadial(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbCmd0.Click, RbCmd1.Click, RbCmd2.Click, RbCmd3.Click, RbCmd4.Click, RbCmd5.Click, RbCmd6.Click
        ElegirMenu(True)
        txtTitulo.Focus()
    End Sub

    Public Sub MostrarDetallesComandoRB(ByVal Menu() As Comandos)
        ' FirstOrDefault returns Nothing when no button inside boxRadial is checked. The slot
        ' number is taken from the last character of the button's name.
        Dim Rb As RadioButton = (From Boton In boxRadial.Controls.OfType(Of RadioButton)() Where Boton.Checked).FirstOrDefault
        Dim i As Integer
        ' The last character is converted to an Integer, so "RbCmd3" gives 3. Slot 6 stands for a
        ' list of extra entries chosen through cmbRbCmd6. A combo index of 2 gives 6 + 2 = 8, and
        ' an index of -1 gives 5.
        i = Strings.Right(Rb.Name, 1)
        If i = 6 Then i = 6 + cmbRbCmd6.SelectedIndex
        MostrarDetallesComando(Menu, i)
    End Sub

    ''' <summary>
    ''' This uses the same index rule as MostrarDetallesComandoRB. Menu is ByRef so that an array
    ''' shrunk by RemoveAt is written back to the caller's argument.
    ''' </summary>
    Public Sub GuardarDetallesComandoRB(ByRef Menu() As Comandos)
        Dim Rb As RadioButton = (From Boton In boxRadial.Controls.OfType(Of RadioButton)() Where Boton.Checked).FirstOrDefault
        Dim i As Integer
        i = Strings.Right(Rb.Name, 1)
        If i = 6 Then i = 6 + cmbRbCmd6.SelectedIndex
        GuardarDetallesComando(Menu, i)
    End Sub

    ''' <summary>
    ''' This uses the same index rule again. The command is only cleared or removed after the user
    ''' confirms a prompt that shows the slot's current title.
    ''' </summary>
    Public Sub BorrarDetallesComandoRB(ByRef Menu() As Comandos)
        Dim Rb As RadioButton = (From Boton In boxRadial.Controls.OfType(Of RadioButton)() Where Boton.Checked).FirstOrDefault
        Dim i As Integer
        i = Strings.Right(Rb.Name, 1)
        If i = 6 Then i = 6 + cmbRbCmd6.SelectedIndex
        If MsgBox(Texto_ES("BorrarComando") & vbCrLf & Menu(i).Titulo, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then BorrarDetallesComando(Menu, i)
    End Sub

    Public Sub MostrarDetallesComando(ByVal Menu() As Comandos, ByVal i As Integer)
        ' A negative index or a missing array returns without changing the controls, so boxComando
        ' stays in whatever state it had before.
        If i < 0 Or Menu Is Nothing Then Exit Sub

        MostrarDetallesComandoEnVariable(Menu(i))
        boxComando.Enabled = True
        ' The coordinates are redrawn here and also on every form Paint.
        PintarCoordenadas()
    End Sub

    ''' <summary>
    ''' This is the reverse of GuardarDetallesComandoEnVariable. Any ModoChat other than "Team",
    ''' Nothing included, checks the all-chat button. NoAleatorio counts as set only when it is the
    ''' string "1".
    ''' </summary>
    Public Sub MostrarDetallesComandoEnVariable(ByVal Cmd As Comandos)
        txtTitulo.Text = Cmd.Titulo
        ' VB treats a Nothing icon as equal to "", so a command without an icon clears the
        ' selection. Otherwise FindString selects the first item that begins with the stored name,
        ' or -1 if none does.
        cmbIconos.SelectedIndex = IIf(Cmd.Icono = "", -1, cmbIconos.FindString(Cmd.Icono))
        txtTexto.Text = Cmd.Texto
        txtPing.Text = Cmd.Ping
        If Cmd.ModoChat = "Team" Then RbChatEquipo.Checked = True Else RbChatTodos.Checked = True
        cmbIcoMiniMapa.SelectedIndex = cmbIcoMiniMapa.FindString(Cmd.Comando)
        CargarVariantes(Cmd.Variantes)
        If Cmd.NoAleatorio = "1" Then chkNoAleatorio.Checked = True Else chkNoAleatorio.Checked = False
        ' LeerHotkey also sets the modifier checkboxes and txtHotKeys.Tag as side effects. Its
        ' return value is only the label text.
        lblFinalHotkey.Text = LeerHotkey(Cmd.HotKey)
        ' A stored Nothing converts to 0. This matches the save path, which stores Nothing for a
        ' delay of 0.
        udRetardo.Value = CInt(Cmd.Retardo)
    End Sub

    Public Sub GuardarDetallesComando(ByRef Menu() As Comandos, ByVal i As Integer)
        ' A title of "vacio", "empty", "sin configuración" or "no config", in any letter case, is
        ' taken as a request to delete the command instead of saving it.
        If i < 0 Then Exit Sub
        If txtTitulo.Text.ToLower = "vacio" Or _
           txtTitulo.Text.ToLower = "empty" Or _
           txtTitulo.Text.ToLower = "sin configuración" Or _
           txtTitulo.Text.ToLower = "no config" Then
            If RbTipo_HotKeys.Checked Then
                ' This goes back through ElegirComandoEnMatriz with Borrar True, which asks for
                ' confirmation, removes the selected HotKeys row and rebuilds the list.
                ElegirComandoEnMatriz(True) 'Borramos el comando asociado al Radiobutton seleccionado
                Exit Sub
            ElseIf i > 5 Then
                ' Indices above 5 belong to the extra entries behind slot 6. They are removed
                ' without a prompt, which shrinks the array by one.
                RemoveAt(Menu, i)
                Exit Sub
            Else
                ' Fixed slots 0 to 5 keep their position and only have their fields cleared.
                BorrarDetallesComando(Menu, i)
                Exit Sub
            End If
        End If
        GuardarDetallesComandoEnVariable(Menu(i))
    End Sub

    ''' <summary>
    ''' Empty inputs are stored as Nothing rather than as empty strings, which is the same state
    ''' BorrarDetallesComando leaves. The icon is the exception: it always takes cmbIconos.Text.
    ''' </summary>
    Public Sub GuardarDetallesComandoEnVariable(ByRef Cmd As Comandos)
        Cmd.Titulo = txtTitulo.Text
        Cmd.Icono = cmbIconos.Text
        Cmd.Texto = txtTexto.Text
        If RbChatEquipo.Checked Then Cmd.ModoChat = "Team" Else Cmd.ModoChat = "All" 'Si es ChatEquipo Team, si no, All.
        ' The "- NONE -" item is handled the same way as a blank selection.
        If cmbIcoMiniMapa.Text = "" Or cmbIcoMiniMapa.Text = "- NONE -" Then Cmd.Comando = Nothing Else Cmd.Comando = cmbIcoMiniMapa.Text
        If txtPing.Text = "" Then Cmd.Ping = Nothing Else Cmd.Ping = txtPing.Text
        ' "No Hotkey" is the label text LeerHotkey and the clear routines use for no hotkey, so it
        ' is mapped back to Nothing here.
        If lblFinalHotkey.Text = "No Hotkey" Then Cmd.HotKey = Nothing Else Cmd.HotKey = lblFinalHotkey.Text
        ' The variants are rebuilt from the combo on every save, and a combo with zero items
        ' leaves Nothing. Items are saved even while the combo is hidden because the text has no
        ' random-part token.
        Cmd.Variantes = Nothing
        If cmbTextoAleatorio.Items.Count > 0 Then
            ' ReDim takes an upper bound, so 3 items give indices 0 to 2.
            ReDim Cmd.Variantes(cmbTextoAleatorio.Items.Count - 1)
            For i = 0 To cmbTextoAleatorio.Items.Count - 1
                Cmd.Variantes(i) = cmbTextoAleatorio.Items.Item(i).ToString
            Next
        End If
        If chkNoAleatorio.Checked Then Cmd.NoAleatorio = "1" Else Cmd.NoAleatorio = Nothing
        ' A delay of 0 is stored as Nothing. A value of 2 is stored as "2".
        If udRetardo.Value > 0 Then Cmd.Retardo = udRetardo.Value.ToString Else Cmd.Retardo = Nothing
    End Sub

    ''' <summary>
    ''' The split matches the save path. Extra entries above 5 are removed from the array, while
    ''' fixed slots have every field set to Nothing so the six radial positions keep their places. A
    ''' negative index is ignored.
    ''' </summary>
    Public Sub BorrarDetallesComando(ByRef Menu() As Comandos, ByVal i As Integer)
        If i < 0 Then Exit Sub
        If i > 5 Then
            RemoveAt(Menu, i)
            Exit Sub
        End If
        Menu(i).Titulo = Nothing
        Menu(i).Icono = Nothing
        Menu(i).Texto = Nothing
        Menu(i).ModoChat = Nothing
        Menu(i).Comando = Nothing
        Menu(i).Ping = Nothing
        Menu(i).HotKey = Nothing
        Menu(i).Variantes = Nothing
        Menu(i).NoAleatorio = Nothing
        Menu(i).Retardo = Nothing
    End Sub

    ''' <summary>
    ''' The stored text joins key names with "+". Modifier names tick the matching checkboxes and
    ''' any other token is kept in txtHotKeys.Tag as the main key. For example, "KEY_RCONTROL+KEY_A"
    ''' ticks Ctrl and Right, puts "KEY_A" in the Tag and returns the input unchanged.
    ''' </summary>
    Public Function LeerHotkey(ByVal Hotkey As String) As String
        txtHotKeys.Tag = ""                                                 'Guardaremos esta Hotkey en este Tag
        ' The boxes are cleared first so modifiers from the previously shown command do not carry
        ' over. One Right box covers all three modifiers.
        chkHKCtrl.Checked = False : chkHKAlt.Checked = False : chkHKShift.Checked = False : chkHKRight.Checked = False '(Vaciamos todos los checkbox)
        If Hotkey Is Nothing Then Return "No Hotkey"                        'Llamamos sin Hotkey
        Dim Lista() As String = Hotkey.Split("+"c)                          'Spliteamos por los +
        Dim Cadena As String                                                'Item de la lista
        For Each Cadena In Lista                                            'Recorremos la lista spliteada
            Select Case Cadena
                Case "KEY_LCONTROL"
                    chkHKCtrl.Checked = True
                Case "KEY_RCONTROL"
                    chkHKCtrl.Checked = True
                    chkHKRight.Checked = True
                Case "KEY_LALT"
                    chkHKAlt.Checked = True
                Case "KEY_RALT"
                    chkHKAlt.Checked = True
                    chkHKRight.Checked = True
                Case "KEY_LSHIFT"
                    chkHKShift.Checked = True
                Case "KEY_RSHIFT"
                    chkHKShift.Checked = True
                    chkHKRight.Checked = True
                Case Else
                    ' If there are several non-modifier tokens, the last one is the one left in
                    ' the Tag.
                    txtHotKeys.Tag = Cadena                                 'Guardamos la tecla principal
            End Select
        Next
        Return Hotkey                                                       'Llamamos con la hotkey
    End Function

    ''' <summary>
    ''' This puts every detail control into its blank state and disables boxComando. The save
    ''' handler reads that Enabled flag to choose which warning it shows.
    ''' </summary>
    Public Sub VaciarDetalles()
        txtTitulo.Text = ""
        cmbIconos.SelectedIndex = -1
        txtTexto.Text = ""
        txtPing.Text = ""
        ' Both chat buttons end up unchecked here, a state the show routine never produces.
        RbChatEquipo.Checked = False : RbChatTodos.Checked = False
        cmbIcoMiniMapa.SelectedIndex = -1
        cmbMacros.SelectedIndex = -1
        lblFinalHotkey.Text = "No Hotkey"                                   'Vaciamos Hotkey
        txtHotKeys.Tag = ""
        chkNoAleatorio.Checked = False                                      'Vaciamos el checkbox de no usar texto aleatorio
        udRetardo.Value = 0                                                 'Vaciamos el retardo del comando
        chkHKCtrl.Checked = False                                           'Vaciamos todos los checkbox de la Hotkey
        chkHKAlt.Checked = False
        chkHKShift.Checked = False
        chkHKRight.Checked = False
        boxComando.Enabled = False
    End Sub

#End Region

#Region "Gestión de Hotkeys"

    ''' <summary>
    ''' Elements after index are shifted down one place and then the last slot is dropped. With 5
    ''' elements and index 1, 3 elements move from positions 2–4 to 1–3, and ReDim leaves a UBound
    ''' of 3. Removing the only element gives an empty array.
    ''' </summary>
    Public Sub RemoveAt(Of T)(ByRef a As T(), ByVal index As Integer)
        Try
            Array.Copy(a, index + 1, a, index, UBound(a) - index)
            ReDim Preserve a(UBound(a) - 1)
        Catch Ex As Exception
            ' Any exception is shown in a message box and not passed on to the caller.
            MsgBox(Texto_ES("ERR11") & vbCrLf & vbCrLf & Ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)
        End Try
    End Sub

    ''' <summary>
    ''' The list view is rebuilt from scratch, and a HotKeys value of Nothing leaves it empty.
    ''' </summary>
    Public Sub CargarHotkeys()
        Try
            lstHotkeys.Items.Clear()
            If MiMenu.HotKeys Is Nothing Then Exit Sub
            ' Rows are added in array order. Other code relies on row index equal to HotKeys
            ' index.
            For Each Cmd In MiMenu.HotKeys
                AnadirElementoListView(Cmd.HotKey, Cmd.Titulo, Cmd.Texto)
            Next
        Catch Ex As Exception
            MsgBox(Texto_ES("ERR12") & vbCrLf & vbCrLf & Ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)
        End Try
    End Sub

    Private Sub btnHotkeyAnadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHotkeyAnadir.Click
        ' AgregarComandoNuevo receives the two prompt texts, and the list is then reloaded so it
        ' includes the new entry.
        AgregarComandoNuevo(Texto_ES("AnadirHotkey1"), Texto_ES("AnadirHotkey2"))
        CargarHotkeys()
        ' Selects the row matching the last element of HotKeys.
        lstHotkeys.Items.Item(UBound(MiMenu.HotKeys)).Selected = True
        ' The title text is focused and fully selected so the new hotkey command can be renamed
        ' right away.
        BotonesModoHotkey(False)
        txtTitulo.Focus()
        txtTitulo.SelectAll()
    End Sub

#End Region

#Region "Gestión de MapKeys"

    ''' <summary>
    ''' The six left and right modifier keys are always offered. A stored TeclaMenuMapa that no item
    ''' begins with is appended so it can still be selected.
    ''' </summary>
    Public Sub CargarMapKeys()
        cmbMapasTeclaMenu.Items.Clear()
        cmbMapasTeclaMenu.Items.Add("KEY_LALT")
        cmbMapasTeclaMenu.Items.Add("KEY_RALT")
        cmbMapasTeclaMenu.Items.Add("KEY_LCONTROL")
        cmbMapasTeclaMenu.Items.Add("KEY_RCONTROL")
        cmbMapasTeclaMenu.Items.Add("KEY_LSHIFT")
        cmbMapasTeclaMenu.Items.Add("KEY_RSHIFT")
        If cmbMapasTeclaMenu.FindString(MiMenu.TeclaMenuMapa) = -1 Then cmbMapasTeclaMenu.Items.Add(MiMenu.TeclaMenuMapa)
        cmbMapasTeclaMenu.SelectedIndex = cmbMapasTeclaMenu.FindString(MiMenu.TeclaMenuMapa)
    End Sub

#End Region

#Region "Gestión de Textos Aleatorios"

    ''' <summary>
    ''' The combo is cleared even when Vars is Nothing, so a command without variants never shows
    ''' the previous command's list. The first variant is selected when there is any.
    ''' </summary>
    Public Sub CargarVariantes(ByVal Vars() As String)
        cmbTextoAleatorio.Items.Clear()
        If Vars Is Nothing Then Exit Sub
        Dim v As String
        For Each v In Vars
            cmbTextoAleatorio.Items.Add(v)
        Next
        If cmbTextoAleatorio.Items.Count > 0 Then cmbTextoAleatorio.SelectedIndex = 0
    End Sub

    Private Sub txtTexto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTexto.TextChanged
        ' The variant controls appear only while the text contains the "%(randpart)s" token. At
        ' that point the text box shrinks from 71 to 46 pixels to make room for them.
        If txtTexto.Text.Contains("%(randpart)s") Then
            lblTextoAleatorio.Visible = True
            cmbTextoAleatorio.Visible = True
            txtTexto.Height = 46
            btnTxtAleAnadir.Visible = True
            btnTxtAleQuitar.Visible = True
            btnTxtAleEditar.Visible = True
            chkNoAleatorio.Visible = True
        Else
            lblTextoAleatorio.Visible = False
            cmbTextoAleatorio.Visible = False
            txtTexto.Height = 71
            btnTxtAleAnadir.Visible = False
            btnTxtAleQuitar.Visible = False
            btnTxtAleEditar.Visible = False
            chkNoAleatorio.Visible = False
        End If
    End Sub

    Private Sub btnTxtAleAnadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTxtAleAnadir.Click
        ' The input is trimmed, and an empty result, which is also what Cancel returns, adds
        ' nothing.
        Dim Var As String = InputBox(Texto_ES("AleAnadir"), _
                                     TituloApp).Trim
        If Var = "" Then Exit Sub
        cmbTextoAleatorio.Items.Add(Var)
        ' The new item becomes the selected one.
        If cmbTextoAleatorio.Items.Count > 0 Then cmbTextoAleatorio.SelectedIndex = cmbTextoAleatorio.Items.Count - 1
    End Sub

    Private Sub btnTxtAleEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTxtAleEditar.Click
        If cmbTextoAleatorio.SelectedIndex < 0 Then Exit Sub
        Dim Var As String = InputBox(Texto_ES("AleEditar"), _
                                     TituloApp, _
                                     cmbTextoAleatorio.SelectedItem.ToString).Trim
        ' Because Cancel also returns "", cancelling the edit brings up the removal prompt.
        If Var = "" Then 'Si lo ha vaciado completamente, lo borramos
            btnTxtAleQuitar_Click(sender, e)
        Else
            cmbTextoAleatorio.Items.Item(cmbTextoAleatorio.SelectedIndex) = Var
        End If
    End Sub

    Private Sub btnTxtAleQuitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTxtAleQuitar.Click
        If cmbTextoAleatorio.SelectedIndex < 0 Then Exit Sub
        If MsgBox(Texto_ES("AleQuitar") & vbCrLf & "'" & cmbTextoAleatorio.SelectedItem.ToString & "'", MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.Yes Then
            ' After a removal the first remaining variant is selected. If the list is now empty,
            ' the selection stays at -1.
            cmbTextoAleatorio.Items.RemoveAt(cmbTextoAleatorio.SelectedIndex)
            If cmbTextoAleatorio.Items.Count > 0 Then cmbTextoAleatorio.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region "Macros y Previews"

    Private Sub btnBorrarHotkey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorrarHotkey.Click
        lblFinalHotkey.Text = "No Hotkey"                                   'Vaciamos Hotkey
        txtHotKeys.Tag = ""
        chkHKCtrl.Checked = False                                           'Vaciamos todos los checkbox de la Hotkey
        chkHKAlt.Checked = False
        chkHKShift.Checked = False
        chkHKRight.Checked = False
    End Sub

    Private Sub cmbMacros_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMacros.SelectedIndexChanged
        ' Resetting the index to -1 below raises this event again, and this guard ends that second
        ' call.
        If cmbMacros.SelectedIndex < 0 Then Exit Sub
        Dim i As Integer = txtTexto.SelectionStart
        ' The macro text is inserted at the caret. With the caret at 4 and an 8-character macro,
        ' the caret ends up at 12 with nothing selected.
        txtTexto.Text = txtTexto.Text.Insert(i, cmbMacros.SelectedItem.ToString)
        txtTexto.Focus()
        txtTexto.SelectionStart = i + cmbMacros.SelectedItem.ToString.Length
        txtTexto.SelectionLength = 0
        cmbMacros.SelectedIndex = -1
    End Sub

    Private Sub btnPreviewTexto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviewTexto.Click
        ' The preview works on a copy of the text, and each known placeholder is replaced with a
        ' fixed sample value. txtTexto itself is not changed, but the selected variant is.
        Dim Preview As String = txtTexto.Text
        Preview = Preview.Replace("%(name)s", "Evvavex")
        Preview = Preview.Replace("%(vehicle)s", "KV-1S")
        Preview = Preview.Replace("%(clan)s", "CLAN")
        Preview = Preview.Replace("%(viewPos)s", "A1")
        Preview = Preview.Replace("%(ownPos)s", "F8")
        Preview = Preview.Replace("%(ownVehicle)s", "IS-3")
        If cmbTextoAleatorio.Items.Count > 0 Then
            If chkNoAleatorio.Checked Then
                ' With NoAleatorio checked the variants are used in turn. With 3 items and index 2
                ' selected, the next pick wraps around to 0.
                cmbTextoAleatorio.SelectedIndex = IIf(cmbTextoAleatorio.SelectedIndex + 1 < cmbTextoAleatorio.Items.Count, cmbTextoAleatorio.SelectedIndex + 1, 0)
                Preview = Preview.Replace("%(randpart)s", cmbTextoAleatorio.Items.Item(cmbTextoAleatorio.SelectedIndex))
            Else
                ' Rnd() returns a value in [0,1), so Int(Count*Rnd()) gives an index from 0 to
                ' Count-1.
                cmbTextoAleatorio.SelectedIndex = Int((cmbTextoAleatorio.Items.Count * Rnd()))
                Preview = Preview.Replace("%(randpart)s", cmbTextoAleatorio.Items.Item(cmbTextoAleatorio.SelectedIndex))
            End If
        Else
            ' With no variants the token is simply removed.
            Preview = Preview.Replace("%(randpart)s", "")
        End If
        Preview = Preview.Replace("%(reload)s", "3.2")
        Preview = Preview.Replace("%(ammo)s", "48")
        ' The trailing "%%" is matched together with the token, so the sample ends up with a
        ' single percent sign.
        Preview = Preview.Replace("%(winrate)s%%", "49%")
        Preview = Preview.Replace("%(eff)s", "1390")
        Preview = Preview.Replace("%(kbattles)s", "8")
        Preview = Preview.Replace("%(avglvl)s", "5.0")
        Preview = Preview.Replace("%(twr)s", "0")
        Preview = Preview.Replace("%(tankDamage)s", "400")
        Preview = Preview.Replace("%(tankWinrate)s%%", "52%")
        MsgBox(Preview, MsgBoxStyle.OkOnly, TituloApp)
    End Sub

#End Region

#Region "Guardar y Recargar Configuraciones"

    Private Sub btnGuardarConfiguracion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardarConfiguracion.Click
        ' The second prompt is shown while the detail panel is enabled, because control values
        ' that have not yet been written to a slot are not saved by this handler.
        If boxComando.Enabled = False Then
            If MsgBox(Texto_ES("GuardarConfigXML"), MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.No Then Exit Sub
        Else 'Es para avisar del comando que tenemos a medias en los detalles
            If MsgBox(Texto_ES("GuardarConfigXML2"), MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.No Then Exit Sub
        End If
        ' After writing the file, MiMenu is cleared and the load handler runs again, so the editor
        ' is rebuilt from what was just saved.
        GuardarConfigXML(RutaRadialMenuXML)
        MiMenu = Nothing
        MainForm_Load(sender, e)
    End Sub

    Private Sub btnRecargarConfiguracion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecargarConfiguracion.Click
        ' Clearing MiMenu and rerunning the load handler throws away unsaved changes in memory.
        MiMenu = Nothing
        MainForm_Load(sender, e)
    End Sub

#End Region

    Private Sub MainForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        PintarCoordenadas()
    End Sub

    Private Sub btnAbrirConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbrirConfig.Click
        ' If the dialog returns False, an error is shown and the current configuration stays
        ' loaded. Otherwise the load handler rebuilds the form from the chosen file.
        If MostrarDialogoAbrirArchivo() = False Then
            MsgBox(Texto_ES("NoConfigXML"), MsgBoxStyle.Critical, TituloApp)
            Exit Sub
        End If
        MainForm_Load(sender, e)
    End Sub

End Class
