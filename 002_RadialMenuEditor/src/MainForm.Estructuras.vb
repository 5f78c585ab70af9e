' Defines the radial menu's data as nested structures, from single commands up to MenuRadial, and
' the form handlers that edit it. The alias buttons read a name through InputBox, trim it and
' replace spaces with underscores, and check ExisteTanque. They then add, rename or remove the
' entry and reselect it in cmbEspecificoTanques by exact text. cmbRbCmd6 maps its index onto a
' command array kept in its Tag, and the hotkey ListView must be set up by ConfigListView before
' any rows are added.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Command lists for one vehicle group, split into three arrays; MenuRadial holds one of these
    ''' for each of six groups.
    ''' </summary>
    Public Structure MenuComandosTanque
        Public ComandosComunes As Comandos()
        Public ComandosEquipo As Comandos()
        Public ComandosEnemigo As Comandos()
    End Structure
    ''' <summary>
    ''' Same three command arrays as MenuComandosTanque, plus identifying strings for one vehicle;
    ''' the trailing comments show sample formats of those strings.
    ''' </summary>
    Public Structure MenuComandosTanqueEspecifico
        Public NombreTanque As String           'c:CH01_Type59
        Public NombreArchivoTanque As String    '07_ger_G110_Pz6   ((NO es la ruta))
        Public Nacion As String
        Public AliasTanque As String            'Type59

        Public ComandosComunes As Comandos()
        Public ComandosEquipo As Comandos()
        Public ComandosEnemigo As Comandos()

    End Structure

    Public Structure MenuComandosMapa
        Public NombreMapa As String
        Public ArchivoMapa As String
        Public ComandosMapa As Comandos()
    End Structure

    ''' <summary>
    ''' Whole menu state: one map-menu key, six group menus, variable-length arrays of
    ''' vehicle-specific and map menus, and a hotkey list.
    ''' </summary>
    Public Structure MenuRadial
        Public TeclaMenuMapa As String

        Public MenuTanques As MenuComandosTanque
        Public MenuLigeros As MenuComandosTanque
        Public MenuMedianos As MenuComandosTanque
        Public MenuPesados As MenuComandosTanque
        Public MenuAntiTanques As MenuComandosTanque
        Public MenuArtis As MenuComandosTanque
        Public MenuTanquesEspecificos As MenuComandosTanqueEspecifico()
        Public MenuMapas As MenuComandosMapa()

        Public HotKeys As Comandos()

    End Structure

    ''' <summary>
    ''' Every field is kept as a String, including flags such as NoAleatorio whose comment gives the
    ''' value 1, so values pass through as text; Variantes is the only array.
    ''' </summary>
    Public Structure Comandos
        Public Titulo As String
        Public Icono As String
        Public Texto As String
        Public ModoChat As String
        Public Comando As String
        Public Variantes As String()
        Public NoAleatorio As String         '1 = bloqueo la rotacion
        Public Ping As String
        Public HotKey As String
        Public Retardo As String
    End Structure


    Private Sub btnEspecificoAnadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEspecificoAnadir.Click
        Dim NombreTanque As String
        Dim PosAlias As Integer


        ' Trim runs before the empty check, so a blank entry, an all-space entry or a cancelled
        ' InputBox (which returns an empty string) ends the handler with no change.
        NombreTanque = InputBox(Me.Texto_ES("AliasAnadir"), Me.TituloApp).Trim()

        If NombreTanque = "" Then Exit Sub

        'No dejar espacios
        NombreTanque = NombreTanque.Replace(" ", "_")

        'Existe el alias?
        PosAlias = Me.ExisteTanque(NombreTanque)

        ' Spaces become underscores before the existence check, so "My tank" and "My_tank" count
        ' as the same alias.
        If PosAlias >= 0 Then
            MsgBox(Me.Texto_ES("ExisteAlias"), MsgBoxStyle.Information, Me.TituloApp)

        Else
            'Nuevo, añadir a MiMenu
            Me.AnadirAlias(NombreTanque)

        End If

        ' FindStringExact matches the item with this name, ignoring case. If the alias already
        ' existed, the existing entry is selected instead.
        Me.cmbEspecificoTanques.SelectedIndex = Me.cmbEspecificoTanques.FindStringExact(NombreTanque)

    End Sub


    Private Sub btnEspecificoEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEspecificoEditar.Click
        Dim NombreTanque As String
        Dim NombreNuevo As String
        Dim PosAlias As Integer


        Dim SeleccionActual As ListItemTanque = cmbEspecificoTanques.SelectedItem

        If SeleccionActual.Tipo <> "Alias" Then Exit Sub

        NombreTanque = SeleccionActual.NombreTanque
        ' The current name is offered as the default answer, and the reply goes through the same
        ' trim and underscore rules as a new alias.
        NombreNuevo = InputBox(Me.Texto_ES("AliasEditar"), Me.TituloApp, NombreTanque).Trim()

        If NombreNuevo = "" Then Exit Sub

        'No dejar espacios
        NombreNuevo = NombreNuevo.Replace(" ", "_")

        PosAlias = Me.ExisteTanque(NombreNuevo)

        If PosAlias >= 0 Then
            MsgBox(Me.Texto_ES("ExisteAlias"), MsgBoxStyle.Information, Me.TituloApp)
        Else
            Me.EditarAlias(NombreTanque, NombreNuevo)
        End If

        ' Selects by the resulting name; if the rename was refused because the name exists, that
        ' other entry is selected, and if nothing matches FindStringExact gives -1, which clears
        ' the selection.
        Me.cmbEspecificoTanques.SelectedIndex = Me.cmbEspecificoTanques.FindStringExact(NombreNuevo)

        SeleccionActual = Nothing

    End Sub

    Private Sub btnEspecificoQuitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEspecificoQuitar.Click
        Dim NombreTanque As String

        Dim SeleccionActual As ListItemTanque = cmbEspecificoTanques.SelectedItem

        If SeleccionActual.Tipo <> "Alias" Then Exit Sub

        NombreTanque = SeleccionActual.NombreTanque


        ' Only an explicit No cancels; a YesNo dialog offers just Yes and No, so any other result
        ' goes on to the removal.
        If MsgBox(Me.Texto_ES("AliasQuitar"), MsgBoxStyle.YesNo, Me.TituloApp) = MsgBoxResult.No Then
            Exit Sub
        End If

        Me.QuitarAlias(NombreTanque)

        ' After removal the first entry is selected; btnCmdMostrarAlias likewise never treats
        ' index 0 as an alias target.
        Me.cmbEspecificoTanques.SelectedIndex = 0

        SeleccionActual = Nothing

    End Sub


    Private Sub btnCmdMostrarAlias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCmdMostrarAlias.Click
        Dim PosAlias As Integer

        ' Skips both no selection (-1) and the first entry (0), so index 0 of cmbCmdsAlias is
        ' never looked up.
        If Me.cmbCmdsAlias.SelectedIndex <= 0 Then Exit Sub

        ' The alias text is matched by name in the vehicle combo, which works because
        ' ListItemTanque.ToString returns the vehicle name.
        PosAlias = Me.cmbEspecificoTanques.FindStringExact(CStr(Me.cmbCmdsAlias.SelectedItem))

        ' No match (-1) or a match at index 0 leaves the current vehicle selection unchanged.
        If PosAlias <= 0 Then Exit Sub
        If 1 >= Me.cmbEspecificoTanques.Items.Count Then Exit Sub

        Me.cmbEspecificoTanques.SelectedIndex = PosAlias


    End Sub


    Private Sub cmbMapasTeclaMenu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMapasTeclaMenu.SelectedIndexChanged
        ' Stores the selected item as the map-menu key on every change; the assignment converts
        ' the Object to String implicitly, which compiles only with Option Strict Off.
        Me.MiMenu.TeclaMenuMapa = Me.cmbMapasTeclaMenu.SelectedItem
    End Sub


    Private Sub cmbRbCmd6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRbCmd6.SelectedIndexChanged
        Dim Pos As Integer

        ' The combo index is offset by 6 into the Tag array, so entry 0 maps to slot 6; for
        ' example SelectedIndex 2 reads Tag(8).
        Pos = 6 + Me.cmbRbCmd6.SelectedIndex

        'Comprobar si el comando Pos está en uso
        If Me.cmbRbCmd6.Tag(Pos).Titulo IsNot Nothing Then
            Me.RbCmd6.Visible = True
            ' A slot whose Titulo is set shows the button with the icon loaded from that slot's
            ' Icono.
            Me.RbCmd6.Image = CargarIcono(Me.cmbRbCmd6.Tag(Pos).Icono)

        Else
            ' A Titulo of Nothing marks an unused slot: the button is hidden and its image
            ' cleared.
            Me.RbCmd6.Visible = False
            Me.RbCmd6.Image = Nothing

        End If

        ' The radio button is checked even when hidden, then ElegirMenu(True) runs and focus moves
        ' to the title box.
        Me.RbCmd6.Checked = True

        Me.ElegirMenu(True)

        Me.txtTitulo.Focus()
    End Sub


    Private Sub btnRbCmd6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRbCmd6.Click
        AgregarComandoNuevo(Me.Texto_ES("AnadirComando"), Me.Texto_ES("AnadirHotkey2"))

        'Elegir el nuevo menu
        Me.ElegirMenu(False)

        ' Selecting the last entry raises cmbRbCmd6_SelectedIndexChanged when the index actually
        ' changes, which shows the slot and focuses txtTitulo; SelectAll then lets the title be
        ' typed over at once.
        Me.cmbRbCmd6.SelectedIndex = Me.cmbRbCmd6.Items.Count - 1
        Me.txtTitulo.Focus()
        Me.txtTitulo.SelectAll()

    End Sub


    Private Sub btnCopiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopiar.Click
        ' Copy and paste work through the same ComandoCopiarPegar field.
        Me.GuardarDetallesComandoEnVariable(Me.ComandoCopiarPegar)

    End Sub

    Private Sub btnPegar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPegar.Click
        Me.MostrarDetallesComandoEnVariable(Me.ComandoCopiarPegar)
    End Sub


    ''' <summary>
    ''' Rebuilds the hotkey list with three fixed columns and removes all rows, so it must run
    ''' before AnadirElementoListView, and calling it again empties the list.
    ''' </summary>
    Public Sub ConfigListView()
        With lstHotkeys
            .View = View.Details

            .GridLines = True
            .FullRowSelect = True
            .HideSelection = False

            .MultiSelect = False

            .Columns.Clear()

            .Columns.Add("Hotkey", 136)

            .Columns.Add("Titulo", 100)

            .Columns.Add("Texto", 290)

            .Items.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Adds one row: the first argument fills the Hotkey column and the next two become sub-items
    ''' under Titulo and Texto, in the order ConfigListView creates those columns.
    ''' </summary>
    Public Sub AnadirElementoListView(ByVal TextoCol1 As String, ByVal TextoCol2 As String, ByVal TextoCol3 As String)

        Dim miItem As New System.Windows.Forms.ListViewItem
        miItem.Text = TextoCol1
        miItem.SubItems.Add(TextoCol2.ToString)
        miItem.SubItems.Add(TextoCol3.ToString)

        lstHotkeys.Items.Add(miItem)

    End Sub

    Private Sub cmbRaton_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRaton.SelectedIndexChanged
        ' Setting SelectedIndex to -1 below raises this event again; this guard ends that second
        ' call.
        If cmbRaton.SelectedIndex < 0 Then Exit Sub

        ' The combo acts as a one-shot picker: the chosen text goes to lblFinalHotkey and the
        ' selection is cleared, so picking the same item again still raises the event.
        lblFinalHotkey.Text = cmbRaton.SelectedItem.ToString
        cmbRaton.SelectedIndex = -1

    End Sub

    Private Sub picRaton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRaton.Click
        ' Clicking the picture opens the dropdown, so the picture works as a button for cmbRaton.
        cmbRaton.DroppedDown = True
    End Sub


End Class
