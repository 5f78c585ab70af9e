' Loads and saves the radial menu configuration held in MiMenu, using an XML file whose root
' element is named RadialMenu.xml. On load, FixArchivoConfigXML may first rewrite the file to
' collapse double hyphens. AbrirConfigXML then parses it and hands each list of Command elements
' to RecorrerHermanos, which fills a Comandos array by position. Elements under
' TankSpecificCommands whose names match no known tank become aliases through AnadirAlias, and
' AnadirAlias, EditarAlias and QuitarAlias keep MiMenu.MenuTanquesEspecificos,
' cmbEspecificoTanques and cmbCmdsAlias in step. GuardarConfigXML writes the same element paths
' back through GuardarNodo, leaving out groups that EstaVacio finds empty, so a saved file reads
' back along the paths the loader queries.
Imports System.IO
Imports System.Xml
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ' =============================================================================================
    ' SUBRUTINAS DE CARGA Y GUARDADO DE ARCHIVOS
    '=============================================================================================


    Public Sub BotonesCargaXML(ByVal Visibles As Boolean)
        ' The flag drives Enabled, not Visible: the group boxes and the save, reload and clear
        ' buttons stay on screen but cannot be used while it is False.
        Me.boxTipo.Enabled = Visibles
        Me.boxClase.Enabled = Visibles
        Me.boxEspecifico.Enabled = Visibles
        Me.boxVacio1.Enabled = Visibles
        Me.boxCmds.Enabled = Visibles
        Me.boxMapas.Enabled = Visibles
        Me.boxVacio2.Enabled = Visibles
        Me.boxRadial.Enabled = Visibles
        Me.boxHotkeys.Enabled = Visibles
        Me.boxComando.Enabled = Visibles
        Me.btnGuardarConfiguracion.Enabled = Visibles
        Me.btnRecargarConfiguracion.Enabled = Visibles
        Me.btnVaciarConfig.Enabled = Visibles
    End Sub

    ''' <summary>
    ''' Returns True once the file has been parsed and every group read, and False when loading
    ''' throws or the root element is missing. Lists overwrite the arrays already in MiMenu position
    ''' by position instead of replacing them, except the hotkey list, so rows and fields the file
    ''' does not mention keep their previous values.
    ''' </summary>
    Public Function AbrirConfigXML(ByVal Ruta As String) As Boolean
        Dim arbol As New XmlDocument
        Dim nodos As XmlNodeList

        Try
            ' With no resolver, the parser does not fetch external DTDs or entities that the file
            ' may reference.
            arbol.XmlResolver = Nothing
            'Carga del archivo completo
            FixArchivoConfigXML(Ruta) 'Arreglo el archivo por si está mal formado para evitar errores
            ' The repair runs before parsing because a comment holding "--" is not well-formed XML
            ' and would make Load throw. If the user declines the repair, Load can still fail and
            ' the Catch reports ERR02.
            arbol.Load(Ruta) 'Carga del archivo hecho :)

            ' The root element itself is literally named RadialMenu.xml, the same name
            ' GuardarConfigXML writes.
            nodos = arbol.SelectNodes("/RadialMenu.xml") 'Selecciono el nodo del Menu Radial
            If nodos.Count = 0 Then

                MsgBox(Texto_ES("ERR01"), MsgBoxStyle.Critical, TituloApp)
                ' Exit Try jumps past Return True to the end of the function, so a file without
                ' this root returns the default False after the message.
                Exit Try
            Else

                'Carga el elemeto Padre 'Hecho para poder rastrearlo mejor :)
                MiMenu.TeclaMenuMapa = arbol.SelectNodes("/RadialMenu.xml/MapMenuKey")(0).FirstChild.Value

                ' Each group is read only if its element path exists. A missing group yields an
                ' empty node list and leaves that array exactly as it was.
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankMenu/CommonCommands/Command"), MiMenu.MenuTanques.ComandosComunes)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankMenu/TeamCommands/Command"), MiMenu.MenuTanques.ComandosEquipo)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankMenu/EnemyCommands/Command"), MiMenu.MenuTanques.ComandosEnemigo)

                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/lightTankMenu/CommonCommands/Command"), MiMenu.MenuLigeros.ComandosComunes)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/lightTankMenu/TeamCommands/Command"), MiMenu.MenuLigeros.ComandosEquipo)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/lightTankMenu/EnemyCommands/Command"), MiMenu.MenuLigeros.ComandosEnemigo)

                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/mediumTankMenu/CommonCommands/Command"), MiMenu.MenuMedianos.ComandosComunes)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/mediumTankMenu/TeamCommands/Command"), MiMenu.MenuMedianos.ComandosEquipo)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/mediumTankMenu/EnemyCommands/Command"), MiMenu.MenuMedianos.ComandosEnemigo)

                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/heavyTankMenu/CommonCommands/Command"), MiMenu.MenuPesados.ComandosComunes)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/heavyTankMenu/TeamCommands/Command"), MiMenu.MenuPesados.ComandosEquipo)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/heavyTankMenu/EnemyCommands/Command"), MiMenu.MenuPesados.ComandosEnemigo)

                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/AT-SPGMenu/CommonCommands/Command"), MiMenu.MenuAntiTanques.ComandosComunes)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/AT-SPGMenu/TeamCommands/Command"), MiMenu.MenuAntiTanques.ComandosEquipo)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/AT-SPGMenu/EnemyCommands/Command"), MiMenu.MenuAntiTanques.ComandosEnemigo)

                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/SPGMenu/CommonCommands/Command"), MiMenu.MenuArtis.ComandosComunes)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/SPGMenu/TeamCommands/Command"), MiMenu.MenuArtis.ComandosEquipo)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/SPGMenu/EnemyCommands/Command"), MiMenu.MenuArtis.ComandosEnemigo)

                Dim NodoAlias As XmlNode
                Dim NodoPadre As XmlNode
                Dim NodoTanque As XmlNode
                Dim PosTanque As Integer
                Dim PosAlias As Integer

                ' The alias combo is rebuilt from scratch with NO ALIAS as its first entry.
                ' QuitarAlias relies on that entry, treating a count of 1 as no aliases left.
                Me.cmbCmdsAlias.Items.Clear()
                Me.cmbCmdsAlias.Items.Add("NO ALIAS")

                ' Each child of TankSpecificCommands is one tank or alias element, named after its
                ' NombreTanque; For Each over an XmlNode walks its child nodes.
                For Each NodoAlias In arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands")
                    For Each NodoPadre In NodoAlias
                        NodoTanque = NodoPadre 'el nombre del tanque o alias
                        PosTanque = ExisteTanque(NodoTanque.Name)
                        If PosTanque >= 0 Then
                            If NodoTanque.FirstChild IsNot Nothing Then
                                ' A tank whose first child is an Alias element takes the whole
                                ' element's InnerText as its alias and has no command groups read.
                                ' Any other first child, a comment included, leads to the three
                                ' command lists.
                                If NodoTanque.FirstChild.Name = "Alias" Then
                                    Me.MiMenu.MenuTanquesEspecificos(PosTanque).AliasTanque = NodoTanque.InnerText
                                Else
                                    ' The path is rebuilt from NombreTanque, which equals
                                    ' NodoTanque.Name after the match in ExisteTanque, so it
                                    ' selects this same element.
                                    RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands/" & Me.MiMenu.MenuTanquesEspecificos(PosTanque).NombreTanque & "/CommonCommands/Command"), MiMenu.MenuTanquesEspecificos(PosTanque).ComandosComunes)
                                    RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands/" & Me.MiMenu.MenuTanquesEspecificos(PosTanque).NombreTanque & "/TeamCommands/Command"), MiMenu.MenuTanquesEspecificos(PosTanque).ComandosEquipo)
                                    RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands/" & Me.MiMenu.MenuTanquesEspecificos(PosTanque).NombreTanque & "/EnemyCommands/Command"), MiMenu.MenuTanquesEspecificos(PosTanque).ComandosEnemigo)
                                End If
                            End If
                        Else
                            'El tanque todavía no esta en el objeto así que lo añado
                            AnadirAlias(NodoTanque.Name)
                            ' AnadirAlias appends exactly one slot, so the new alias sits at the
                            ' last index. Its three groups start as six-row arrays that
                            ' RecorrerHermanos fills and grows. An Alias child under such an
                            ' element is not read into AliasTanque here.
                            PosAlias = Me.MiMenu.MenuTanquesEspecificos.Length - 1
                            RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands/" & Me.MiMenu.MenuTanquesEspecificos(PosAlias).NombreTanque & "/CommonCommands/Command"), MiMenu.MenuTanquesEspecificos(PosAlias).ComandosComunes)
                            RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands/" & Me.MiMenu.MenuTanquesEspecificos(PosAlias).NombreTanque & "/TeamCommands/Command"), MiMenu.MenuTanquesEspecificos(PosAlias).ComandosEquipo)
                            RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/TankSpecificCommands/" & Me.MiMenu.MenuTanquesEspecificos(PosAlias).NombreTanque & "/EnemyCommands/Command"), MiMenu.MenuTanquesEspecificos(PosAlias).ComandosEnemigo)
                        End If
                    Next
                Next

                ' Only maps already listed in MenuMapas are looked up; elements under MapCommands
                ' with any other name are ignored.
                For Each mapa As MenuComandosMapa In Me.MiMenu.MenuMapas
                    RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/MapCommands/" & mapa.NombreMapa & "/Command"), mapa.ComandosMapa)
                Next

                ' Unlike the other lists, the hotkeys are reallocated to the exact count first,
                ' dropping the previous ones. With no commands the bound is -1, giving an empty
                ' array that RecorrerHermanos leaves empty.
                ReDim Me.MiMenu.HotKeys(arbol.SelectNodes("/RadialMenu.xml/HotkeyOnlyCommands/Command").Count - 1)
                RecorrerHermanos(arbol.SelectNodes("/RadialMenu.xml/HotkeyOnlyCommands/Command"), Me.MiMenu.HotKeys)

            End If
            ' RecorrerHermanos reports its own errors and does not rethrow, so a list that failed
            ' part way still ends in True here.
            Return True
        Catch ex As Exception
            ' Anything thrown while loading or walking the document, such as malformed XML or a
            ' missing MapMenuKey element, returns False after the message.
            MsgBox(Texto_ES("ERR02") & vbNewLine & ex.Message, MsgBoxStyle.Critical, TituloApp)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Collapses double hyphens outside the comment delimiters and, after the user agrees, rewrites
    ''' the file at Ruta, since XML forbids "--" inside comments. A missing file is skipped, and
    ''' Load then raises the error.
    ''' </summary>
    Public Sub FixArchivoConfigXML(ByVal Ruta As String)
        If File.Exists(Ruta) Then
            ' The file is read in the encoding that GuardarConfigXML writes, unless a byte order mark
            ' names another, and is written back in the same one.
            Dim reader As New StreamReader(Ruta, Encoding.Default)
            Dim ContenidoFichero As String = reader.ReadToEnd()
            ' CurrentEncoding is read after ReadToEnd because the reader settles on a byte order
            ' mark only once it has read from the file.
            Dim Codificacion As Encoding = reader.CurrentEncoding
            Dim arreglado As Boolean
            arreglado = False
            ' The comment delimiters are swapped for $$ markers so the hyphen collapse below does
            ' not touch them, then restored. The collapse covers the whole text, element content
            ' included: for example <!-- a--b --> becomes <!-- a-b -->, and element text a--b
            ' becomes a-b.
            ContenidoFichero = ContenidoFichero.Replace("<!--", "<!$$")
            ContenidoFichero = ContenidoFichero.Replace("-->", "$$>")
            ' Only a match sets the flag, so a file with no double hyphens is never rewritten and
            ' the dialog is not shown.
            If ContenidoFichero.IndexOf("--") > 0 Then
                ContenidoFichero = ContenidoFichero.Replace("--", "-")
                arreglado = True
            End If
            ContenidoFichero = ContenidoFichero.Replace("<!$$", "<!--")
            ContenidoFichero = ContenidoFichero.Replace("$$>", "-->")
            ' The reader is closed before any writer opens the same path; otherwise the file would
            ' still be held open while it is being rewritten.
            reader.Close()
            reader.Dispose()

            ' Declining leaves the file untouched, so the Load that follows may still fail on it.
            If arreglado Then
                If MsgBox(Texto_ES("FIX"), MsgBoxStyle.YesNo, TituloApp) = MsgBoxResult.Yes Then
                    Dim writer As New StreamWriter(Ruta, False, Codificacion)
                    writer.Write(ContenidoFichero)
                    writer.Close()
                    writer.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills Menu from a list of Command elements, one row per element in document order. Rows are
    ''' overwritten in place, and the array only grows, one slot at a time. Rows past the last
    ''' element, and fields whose element is absent or empty, keep their earlier values. Menu is
    ''' ByRef so that the grown array replaces the caller's.
    ''' </summary>
    Public Sub RecorrerHermanos(ByVal Nodo As XmlNodeList, ByRef Menu() As Comandos)
        Dim ComandoX As Integer = 0
        Dim IndiceVariante As Integer = 0
        Try
            For Each Fila As XmlNode In Nodo

                ' Example: a six-row array (UBound 5) and eight Command elements grow the array to
                ' seven rows at the seventh element and to eight at the eighth. UBound throws if
                ' Menu is Nothing, which the Catch reports.
                If ComandoX > UBound(Menu) Then
                    ReDim Preserve Menu(ComandoX)
                End If

                For Each HermanoFila As XmlNode In Fila
                    ' An element with no child node, such as <Title/>, is skipped, so the row
                    ' keeps whatever that field held before.
                    If HermanoFila.ChildNodes(0) IsNot Nothing Then

                        ' Unknown element names are ignored. Only the first child's Value is
                        ' taken, so a first child that is an element rather than text gives
                        ' Nothing.
                        Select Case HermanoFila.Name
                            Case "Title"
                                Menu(ComandoX).Titulo = HermanoFila.ChildNodes(0).Value
                            Case "Icon"
                                Menu(ComandoX).Icono = HermanoFila.ChildNodes(0).Value
                            Case "Text"
                                Menu(ComandoX).Texto = HermanoFila.ChildNodes(0).Value
                            Case "ChatMode"
                                Menu(ComandoX).ModoChat = HermanoFila.ChildNodes(0).Value
                            Case "Command"
                                Menu(ComandoX).Comando = HermanoFila.ChildNodes(0).Value
                            Case "Hotkey"
                                Menu(ComandoX).HotKey = HermanoFila.ChildNodes(0).Value
                            Case "Ping"
                                Menu(ComandoX).Ping = HermanoFila.ChildNodes(0).Value
                            Case "Variants"
                                ' The array is sized from the child count, and each child's text
                                ' fills one variant in document order; an empty one gives "".
                                ReDim Menu(ComandoX).Variantes(HermanoFila.ChildNodes.Count - 1)
                                IndiceVariante = 0
                                For Each fila2 As XmlNode In HermanoFila.ChildNodes
                                    Menu(ComandoX).Variantes(IndiceVariante) = fila2.InnerText
                                    IndiceVariante += 1
                                Next
                            Case "NoRandomChoice"
                                Menu(ComandoX).NoAleatorio = HermanoFila.ChildNodes(0).Value
                            Case "Cooldown"
                                Menu(ComandoX).Retardo = HermanoFila.ChildNodes(0).Value
                        End Select
                    End If
                Next

                ' The counter advances for every Command element, even one with no recognised
                ' children, which keeps rows aligned with their position in the file.
                ComandoX += 1
            Next
        Catch ex As Exception
            ' Any error stops the rest of this list. Rows already read keep their new values, and
            ' the caller carries on with its next list.
            MsgBox(Texto_ES("ERR03") & vbNewLine & ex.Message, MsgBoxStyle.Critical, TituloApp)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index of the first slot whose NombreTanque equals nTanque, or -1. An empty array
    ''' gives -1, while a Nothing array makes UBound throw.
    ''' </summary>
    Function ExisteTanque(ByVal nTanque As String) As Integer
        For TX As Integer = 0 To UBound(Me.MiMenu.MenuTanquesEspecificos)
            If Me.MiMenu.MenuTanquesEspecificos(TX).NombreTanque = nTanque Then
                Return TX
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Appends a slot named NombreAlias to MenuTanquesEspecificos and registers it in both combos.
    ''' The list item carries type Alias and the new slot's index, which GuardarConfigXML checks and
    ''' QuitarAlias shifts.
    ''' </summary>
    Public Sub AnadirAlias(ByVal NombreAlias As String)
        Dim PosAlias As Integer
        PosAlias = Me.MiMenu.MenuTanquesEspecificos.Length
        ReDim Preserve Me.MiMenu.MenuTanquesEspecificos(PosAlias)
        Me.MiMenu.MenuTanquesEspecificos(PosAlias).NombreTanque = NombreAlias
        ' Each group gets six empty rows, indices 0 to 5; RecorrerHermanos grows them further if
        ' the file holds more.
        ReDim Me.MiMenu.MenuTanquesEspecificos(PosAlias).ComandosComunes(5)
        ReDim Me.MiMenu.MenuTanquesEspecificos(PosAlias).ComandosEquipo(5)
        ReDim Me.MiMenu.MenuTanquesEspecificos(PosAlias).ComandosEnemigo(5)
        ' FindString matches by prefix and ignoring case, so the header item is added only once,
        ' before the first alias.
        If Me.cmbEspecificoTanques.FindString("<<<-- ALIAS -->>>") < 0 Then
            Me.cmbEspecificoTanques.Items.Add(New ListItemTanque("<<<-- ALIAS -->>>", "cabecera", -1))
        End If
        Me.cmbEspecificoTanques.Items.Add(New ListItemTanque(NombreAlias, "Alias", PosAlias))
        Me.cmbCmdsAlias.Items.Add(NombreAlias)
    End Sub

    ''' <summary>
    ''' Renames an alias in MiMenu, both for tanks whose AliasTanque points to it and for the
    ''' alias's own slot, then replaces its entries in both combos. The old name must be present in
    ''' both combos: FindStringExact returns -1 otherwise, and indexing Items with -1 throws.
    ''' </summary>
    Public Sub EditarAlias(ByVal NombreAliasViejo As String, ByVal NombreAliasNuevo As String)
        Dim MiItemAliasTanque As ListItemTanque
        Dim MiItemAliasTanque2 As ListItemTanque
        For TX As Integer = 0 To UBound(Me.MiMenu.MenuTanquesEspecificos)
            If Me.MiMenu.MenuTanquesEspecificos(TX).AliasTanque = NombreAliasViejo Then
                Me.MiMenu.MenuTanquesEspecificos(TX).AliasTanque = NombreAliasNuevo
            End If
            If Me.MiMenu.MenuTanquesEspecificos(TX).NombreTanque = NombreAliasViejo Then
                Me.MiMenu.MenuTanquesEspecificos(TX).NombreTanque = NombreAliasNuevo
            End If
        Next
        ' FindStringExact matches the item with the old name, ignoring case.
        MiItemAliasTanque2 = Me.cmbEspecificoTanques.Items(Me.cmbEspecificoTanques.FindStringExact(NombreAliasViejo))
        ' A new item carrying the same Tipo and Indice is stored in place of the old one, so the
        ' combo shows the new name while the link to the array slot is unchanged.
        MiItemAliasTanque = New ListItemTanque(NombreAliasNuevo, MiItemAliasTanque2.Tipo, MiItemAliasTanque2.Indice)
        Me.cmbEspecificoTanques.Items(Me.cmbEspecificoTanques.FindStringExact(NombreAliasViejo)) = MiItemAliasTanque
        ' cmbCmdsAlias holds plain strings, so the matching entry is replaced by the new name
        ' directly.
        Me.cmbCmdsAlias.Items(Me.cmbCmdsAlias.FindStringExact(NombreAliasViejo)) = NombreAliasNuevo
        Me.cmbCmdsAlias.Refresh()
    End Sub

    ''' <summary>
    ''' Removes an alias: tanks pointing to it lose their AliasTanque, its slot is taken out of
    ''' MenuTanquesEspecificos, and its items go from both combos. The ALIAS header is removed too
    ''' once no alias is left.
    ''' </summary>
    Public Sub QuitarAlias(ByVal NombreAlias As String)
        Dim borrado As Boolean
        borrado = False
        Dim MiItemAliasTanque As ListItemTanque
        Dim MiItemAliasTanque2 As ListItemTanque
        For TX As Integer = 0 To UBound(Me.MiMenu.MenuTanquesEspecificos)
            ' With AliasTanque set to Nothing, GuardarConfigXML saves these tanks' own command
            ' groups again instead of an Alias element.
            If Me.MiMenu.MenuTanquesEspecificos(TX).AliasTanque = NombreAlias Then
                Me.MiMenu.MenuTanquesEspecificos(TX).AliasTanque = Nothing
            End If
            If Me.MiMenu.MenuTanquesEspecificos(TX).NombreTanque = NombreAlias Then
                RemoveAt(Me.MiMenu.MenuTanquesEspecificos, TX)
                ' The loop stops at the alias's slot, so tanks in later slots are not checked for
                ' AliasTanque references to it.
                Exit For
            End If
        Next
        'Busco el item a elminar del listbox
        For TP As Integer = Me.cmbEspecificoTanques.Items.Count - 1 To 0 Step -1
            ' Going from the last item upward, every item after the alias's item has its Indice
            ' lowered by one before the alias's item itself is removed; items above it keep
            ' theirs. Example: with aliases at slots 40, 41 and 42, removing the one at 41 turns
            ' the item for 42 into 41.
            If DirectCast(Me.cmbEspecificoTanques.Items(TP), ListItemTanque).NombreTanque = NombreAlias Then
                ' The header is selected first: under Mono, removing the selected item raises
                ' SelectedIndexChanged with nothing selected, which the menu code cannot show.
                Me.cmbEspecificoTanques.SelectedIndex = 0
                Me.cmbEspecificoTanques.Items.RemoveAt(TP)
                Exit For
            Else
                MiItemAliasTanque2 = Me.cmbEspecificoTanques.Items(TP)
                MiItemAliasTanque = New ListItemTanque(MiItemAliasTanque2.NombreTanque, MiItemAliasTanque2.Tipo, MiItemAliasTanque2.Indice - 1)
                Me.cmbEspecificoTanques.Items(TP) = MiItemAliasTanque
            End If
        Next
        Me.cmbCmdsAlias.Items.Remove(NombreAlias)
        ' A count of 1 means only the NO ALIAS entry added by AbrirConfigXML remains, so the ALIAS
        ' header in cmbEspecificoTanques is removed as well.
        If Me.cmbCmdsAlias.Items.Count = 1 Then
            Me.cmbEspecificoTanques.Items.RemoveAt(Me.cmbEspecificoTanques.FindString("<<<-- ALIAS -->>>"))
        End If
    End Sub

    ''' <summary>
    ''' Writes MiMenu to Ruta as indented XML, in the element layout AbrirConfigXML reads. The file
    ''' is created afresh when the writer opens, so an error part way leaves a truncated document on
    ''' disk.
    ''' </summary>
    Public Sub GuardarConfigXML(ByVal Ruta As String)
        Dim writer As XmlTextWriter = Nothing
        Dim ComandoX As Integer
        Try
            'Declaro el characterset encoding para saber lo que hay
            writer = New XmlTextWriter(Ruta, System.Text.Encoding.Default)
            ' The writer uses Encoding.Default, the encoding FixArchivoConfigXML falls back to
            ' when no byte order mark names another, so its repair reads these files back as
            ' written.
            writer.Formatting = Formatting.Indented 'Identado muy útil sino se ve fatal

            'Aqui empieza toda la poesía!
            writer.WriteStartDocument()
            ' WriteComment raises on text containing "--" or ending in "-". The banner from
            ' TextoInfoXML ends with a line break and uses only = signs as rules.
            writer.WriteComment(TextoInfoXML())

            writer.WriteStartElement("RadialMenu.xml")

            writer.WriteElementString("MapMenuKey", Me.MiMenu.TeclaMenuMapa)

            writer.WriteStartElement("TankMenu")
            GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuTanques.ComandosComunes)
            GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuTanques.ComandosEquipo)
            GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuTanques.ComandosEnemigo)
            writer.WriteFullEndElement()

            writer.WriteStartElement("lightTankMenu")
            GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuLigeros.ComandosComunes)
            GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuLigeros.ComandosEquipo)
            GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuLigeros.ComandosEnemigo)
            writer.WriteFullEndElement()

            writer.WriteStartElement("mediumTankMenu")
            GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuMedianos.ComandosComunes)
            GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuMedianos.ComandosEquipo)
            GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuMedianos.ComandosEnemigo)
            writer.WriteFullEndElement()

            writer.WriteStartElement("heavyTankMenu")
            GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuPesados.ComandosComunes)
            GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuPesados.ComandosEquipo)
            GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuPesados.ComandosEnemigo)
            writer.WriteFullEndElement()

            writer.WriteStartElement("AT-SPGMenu")
            GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuAntiTanques.ComandosComunes)
            GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuAntiTanques.ComandosEquipo)
            GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuAntiTanques.ComandosEnemigo)
            writer.WriteFullEndElement()

            writer.WriteStartElement("SPGMenu")
            GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuArtis.ComandosComunes)
            GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuArtis.ComandosEquipo)
            GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuArtis.ComandosEnemigo)
            writer.WriteFullEndElement()

            writer.WriteStartElement("TankSpecificCommands")

            ' AndAlso binds tighter than Or, so the Nothing check guards only the lookup term. Or
            ' evaluates every operand, so that lookup runs for every named slot even when an
            ' earlier term is already true. A named slot with no exact match in
            ' cmbEspecificoTanques would make Items(-1) throw and end the save through the Catch.
            For ComandoX = 0 To UBound(MiMenu.MenuTanquesEspecificos)
                ' A tank entry is written when it has any real command or an alias, or when its
                ' list item is of type "Alias". That keeps user-created aliases in the file even
                ' while they are still empty. Slots of tanks with no outline image have no name and
                ' no list item, so the list item is looked up for named entries only.
                If Not EstaVacio(Me.MiMenu.MenuTanquesEspecificos(ComandoX).ComandosComunes) Or _
                    Not EstaVacio(Me.MiMenu.MenuTanquesEspecificos(ComandoX).ComandosEquipo) Or _
                    Not EstaVacio(Me.MiMenu.MenuTanquesEspecificos(ComandoX).ComandosEnemigo) Or _
                    Me.MiMenu.MenuTanquesEspecificos(ComandoX).AliasTanque <> "" Or _
                    Me.MiMenu.MenuTanquesEspecificos(ComandoX).NombreTanque IsNot Nothing AndAlso _
                    DirectCast(Me.cmbEspecificoTanques.Items(Me.cmbEspecificoTanques.FindStringExact(Me.MiMenu.MenuTanquesEspecificos(ComandoX).NombreTanque)), ListItemTanque).Tipo = "Alias" Then
                    writer.WriteStartElement(Me.MiMenu.MenuTanquesEspecificos(ComandoX).NombreTanque)
                    ' An aliased tank is saved as a single Alias element and its own command
                    ' groups are not written. This matches the loader, which reads no commands for
                    ' a tank whose first child is Alias.
                    If Me.MiMenu.MenuTanquesEspecificos(ComandoX).AliasTanque <> "" Then
                        writer.WriteElementString("Alias", Me.MiMenu.MenuTanquesEspecificos(ComandoX).AliasTanque)
                    Else
                        GuardarNodo(writer, "CommonCommands", Me.MiMenu.MenuTanquesEspecificos(ComandoX).ComandosComunes)
                        GuardarNodo(writer, "TeamCommands", Me.MiMenu.MenuTanquesEspecificos(ComandoX).ComandosEquipo)
                        GuardarNodo(writer, "EnemyCommands", Me.MiMenu.MenuTanquesEspecificos(ComandoX).ComandosEnemigo)
                    End If
                    writer.WriteFullEndElement()
                End If
            Next

            writer.WriteFullEndElement()

            writer.WriteStartElement("MapCommands")

            ' Each map is written as an element named after NombreMapa, and GuardarNodo omits maps
            ' whose commands are all empty.
            For ComandoX = 0 To UBound(Me.MiMenu.MenuMapas)
                GuardarNodo(writer, Me.MiMenu.MenuMapas(ComandoX).NombreMapa, Me.MiMenu.MenuMapas(ComandoX).ComandosMapa)
            Next

            writer.WriteFullEndElement()

            ' Hotkey-only commands go straight under the root, not inside a menu element, at the
            ' path the loader reallocates HotKeys from.
            GuardarNodo(writer, "HotkeyOnlyCommands", Me.MiMenu.HotKeys)

            writer.WriteFullEndElement()
            ' Close flushes the buffered output to the file and releases it, so the file is
            ' complete only once this line runs.
            writer.Close()

        Catch ex As Exception
            ' The writer is closed here too, so the file is not left locked after a failed save.
            ' When GuardarNodo failed, its own ERR05 message has already been shown before this
            ' one.
            If writer IsNot Nothing Then writer.Close()
            MsgBox(Texto_ES("ERR04") & vbNewLine & ex.Message, MsgBoxStyle.Critical, TituloApp)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one group element named Titulo holding a Command element for every row of Menu.
    ''' Nothing at all is written when Menu is Nothing or EstaVacio finds every row empty, so a
    ''' later load finds no nodes there and keeps that array as it is.
    ''' </summary>
    Public Sub GuardarNodo(ByVal xml As XmlTextWriter, ByVal Titulo As String, ByRef Menu() As Comandos)
        Dim MenuVacio As Boolean
        Try
            If Menu Is Nothing Then
                Exit Sub
            Else
                MenuVacio = EstaVacio(Menu)
                If MenuVacio = False Then
                    xml.WriteStartElement(Titulo)

                    ' Every row is written, placeholders included, so each row keeps its position
                    ' when RecorrerHermanos reads the group back by counting Command elements.
                    ' Example: rows titled Attack, Empty and Help give three Command elements, the
                    ' second holding only the SinConfiguracion title.
                    For Fila As Integer = 0 To UBound(Menu)
                        xml.WriteStartElement("Command")

                        ' The placeholder test matches EstaVacio: a Nothing title, or one that,
                        ' lower-cased, is vacio, empty, sin configuración or no config.
                        If Menu(Fila).Titulo IsNot Nothing AndAlso Menu(Fila).Titulo.ToLower <> "vacio" AndAlso Menu(Fila).Titulo.ToLower <> "empty" AndAlso Menu(Fila).Titulo.ToLower <> "sin configuración" AndAlso Menu(Fila).Titulo.ToLower <> "no config" Then
                            xml.WriteElementString("Title", Menu(Fila).Titulo)
                            ' Icon, Text and ChatMode are written even when Nothing, as empty
                            ' elements, which RecorrerHermanos skips on reload. The optional
                            ' fields that follow are left out when Nothing.
                            xml.WriteElementString("Icon", Menu(Fila).Icono)
                            If Menu(Fila).Comando IsNot Nothing Then xml.WriteElementString("Command", Menu(Fila).Comando)
                            xml.WriteElementString("Text", Menu(Fila).Texto)
                            xml.WriteElementString("ChatMode", Menu(Fila).ModoChat)
                            If Menu(Fila).Variantes IsNot Nothing Then
                                xml.WriteStartElement("Variants")
                                For Each Variante As String In Menu(Fila).Variantes
                                    xml.WriteElementString("Variant", Variante)
                                Next
                                xml.WriteFullEndElement()
                            End If
                            If Menu(Fila).NoAleatorio IsNot Nothing Then xml.WriteElementString("NoRandomChoice", Menu(Fila).NoAleatorio)
                            If Menu(Fila).Ping IsNot Nothing Then xml.WriteElementString("Ping", Menu(Fila).Ping)
                            If Menu(Fila).HotKey IsNot Nothing Then xml.WriteElementString("Hotkey", Menu(Fila).HotKey)
                            ' Cooldown is written only when Retardo is above zero, so a zero
                            ' cooldown is absent from the file and reloading leaves the field as
                            ' it was.
                            If Menu(Fila).Retardo > 0 Then xml.WriteElementString("Cooldown", Menu(Fila).Retardo)
                        ElseIf MenuVacio = False Then
                            xml.WriteElementString("Title", Texto_ES("SinConfiguracion"))
                        End If
                        xml.WriteFullEndElement()

                    Next

                    xml.WriteFullEndElement()
                End If
            End If
        Catch ex As Exception
            ' The message is shown here and the exception is then passed on, so GuardarConfigXML's
            ' Catch shows ERR04 as well and closes the writer.
            MsgBox(Texto_ES("ERR05") & vbNewLine & ex.Message, MsgBoxStyle.Critical, TituloApp)
            ' The save stops here, since the elements of this group may be left open.
            Throw
        End Try
    End Sub

    Public Function TextoInfoXML() As String
        ' Builds the Spanish and English banner written as the file's leading comment. It holds
        ' the application version from the assembly information and today's date in the current
        ' culture's format.
        TextoInfoXML = vbNewLine & "=============================================================================" & _
           vbNewLine & "ESPAÑOL" & vbNewLine & _
           "=============================================================================" & vbNewLine & vbNewLine & _
           "Editor del Menu Radial v" & My.Application.Info.Version.ToString & vbNewLine & _
           "Programado por Evvavex (España)" & vbNewLine & _
           "25-04-2013" & vbNewLine & vbNewLine & _
           "Diseñado para 'Enhanced customizeable Radial Menu (8.5) v.2.3.1' de ModAuthorOne." & vbNewLine & vbNewLine & _
           "Mod Original" & vbNewLine & _
           "CustomCommandRose v.2.3 de ModAuthorTwo, traducido por ModAuthorOne." & vbNewLine & _
           "Mod 'Radial menu customizeable commands'" & vbNewLine & vbNewLine & _
           "=============================================================================" & vbNewLine & _
           "ENGLISH" & vbNewLine & _
           "=============================================================================" & vbNewLine & vbNewLine & _
           "Radial Menu Editor v" & My.Application.Info.Version.ToString & vbNewLine & _
           "Programmed by Evvavex (Spain)" & vbNewLine & _
           "25-04-2013" & vbNewLine & vbNewLine & _
           "Dessign for 'Enhanced customizeable Radial Menu (8.5) v.2.3.1' by ModAuthorOne." & vbNewLine & vbNewLine & _
           "Original MOD:" & vbNewLine & _
           "CustomCommandRose v.2.3 by ModAuthorTwo, translated by ModAuthorOne." & vbNewLine & _
           "Mod 'Radial menu customizeable commands'" & vbNewLine & vbNewLine & _
           "=============================================================================" & vbNewLine & vbNewLine & _
           "=============================================================================" & vbNewLine & _
           "Fecha de creacion / Creation date: " & Date.Today & vbNewLine & _
           "=============================================================================" & vbNewLine
    End Function

    ''' <summary>
    ''' Returns True when ElMenu is Nothing, has no rows, or every row's title is Nothing or a
    ''' placeholder word. The first row with a real title makes it False. Example: titles Empty,
    ''' Nothing and Attack give False at the third row.
    ''' </summary>
    Public Function EstaVacio(ByVal ElMenu() As Comandos) As Boolean
        Dim res As Boolean = True
        If ElMenu Is Nothing Then Return True
        For Each Fila As Comandos In ElMenu
            ' ToLower follows the current culture, so VACIO, Empty and No Config all count as
            ' placeholders.
            If Fila.Titulo IsNot Nothing AndAlso Fila.Titulo.ToLower <> "vacio" AndAlso Fila.Titulo.ToLower <> "empty" AndAlso Fila.Titulo.ToLower <> "sin configuración" AndAlso Fila.Titulo.ToLower <> "no config" Then
                res = False
                Exit For
            End If
        Next
        Return res
    End Function

End Class
