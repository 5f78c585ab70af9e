' Holds the main form's path and file-name helpers, icon loading, a clickable 10 by 10 grid whose
' marked cells live as two-character tokens in txtPing, hotkey capture, and the dispatch that
' loads the menu chosen by the radio buttons. txtPing.Text is the single store for marked cells:
' clicks and the ping button rewrite it, and its TextChanged handler repaints the marks over
' picPing. Hotkey capture pairs KeyDown with KeyUp through the PulsaTecla flag and keeps the last
' key name in txtHotKeys.Tag, which the modifier checkboxes reuse.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Propiedades "

#End Region

#Region " Controles "

#End Region

#Region " Funciones "

    ''' <summary>
    ''' Judges a menu by its sixth entry (index 5), so the array needs at least six elements. It
    ''' returns False when the array or that entry's Titulo is Nothing, or when Titulo, lowercased,
    ''' is one of four placeholder words, and True for any other title. Example: "Empty" becomes
    ''' "empty" and gives False.
    ''' </summary>
    Public Function EstaCompleto(ByVal ElMenu() As Comandos) As Boolean
        ' Comprobamos que el menu esta completo 
        ' comprobando que el comando Test está

        If ElMenu Is Nothing Then Return False

        Dim Test As Comandos

        Test = ElMenu(5)

        If Test.Titulo Is Nothing Then Return False

        If (Test.Titulo.ToLower = "vacio" Or _
            Test.Titulo.ToLower = "empty" Or _
            Test.Titulo.ToLower = "sin configuración" Or _
            Test.Titulo.ToLower = "no config") Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Returns the bare names of the files directly inside Ruta by joining them with "|" and
    ''' splitting again. Example: C:\A\x.png and C:\A\y.txt give "x.png|y.txt|", then {"x.png",
    ''' "y.txt"} once the trailing separator is cut.
    ''' </summary>
    Public Function ListarArchivosEn(ByVal Ruta As String) As String()

        Try

            Dim Elem As String = ""
            Dim Lista As String = ""

            For Each Archivo As String In My.Computer.FileSystem.GetFiles(Ruta)

                Elem = SoloArchivo(Archivo)
                Lista &= Elem & "|"

            Next

            ' In an empty folder Lista is still "", LastIndexOf gives -1 and Remove throws, so the
            ' catch shows ERR06 and the caller gets Nothing rather than an empty array; a missing
            ' folder ends the same way.
            Lista = Lista.Remove(Lista.LastIndexOf("|"), 1)

            Return Lista.Split(New [Char]() {"|"c})

        Catch ex As Exception

            MsgBox(Texto_ES("ERR06") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Same join-and-split as ListarArchivosEn, over the subfolders of Ruta; SoloArchivo trims each
    ''' folder path to its last segment, and an empty or unreadable folder likewise shows ERR07 and
    ''' returns Nothing.
    ''' </summary>
    Public Function ListarCarpetasEn(ByVal Ruta As String) As String()

        Try

            Dim Elem As String = ""
            Dim Lista As String = ""

            For Each Dir As String In My.Computer.FileSystem.GetDirectories(Ruta)

                Elem = SoloArchivo(Dir)
                Lista &= Elem & "|"

            Next

            Lista = Lista.Remove(Lista.LastIndexOf("|"), 1)

            Return Lista.Split(New [Char]() {"|"c})

        Catch ex As Exception

            MsgBox(Texto_ES("ERR07") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)

            Return Nothing

        End Try

    End Function

    Public Function SoloArchivo(ByVal RutaCompleta As String) As String

        Try

            ' With no directory separator ("\" on Windows) InStrRev returns 0 and the whole string
            ' comes back. Example: "C:\Iconos\Yes.png" gives "Yes.png".
            Return Mid(RutaCompleta, InStrRev(RutaCompleta, IO.Path.DirectorySeparatorChar, -1, CompareMethod.Text) + 1)

        Catch ex As Exception

            ' Any exception shows ERR08 and yields "", so callers get an empty name instead of an
            ' error.
            MsgBox(Texto_ES("ERR08") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)

            Return ""

        End Try

    End Function

    Public Function SoloNombreArchivo(ByVal Archivo As String) As String

        Try

            ' Cuts at the last dot: "Yes.png" has its dot at position 4, so Mid keeps 3
            ' characters, "Yes"; "a.b.png" gives "a.b". With no dot InStrRev returns 0, the length
            ' -1 makes Mid throw, and the catch returns "" after showing ERR09.
            Return Mid(Archivo, 1, InStrRev(Archivo, ".", -1, CompareMethod.Text) - 1)

        Catch ex As Exception

            SoloNombreArchivo = ""

            MsgBox(Texto_ES("ERR09") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)

        End Try

    End Function

    Public Function SoloExtensionArchivo(ByVal Archivo As String) As String

        Try

            ' LastIndexOf counts from 0 while Mid counts from 1, hence the +2 to start just past
            ' the dot: "Yes.PNG" has its dot at 3, Mid starts at 5 and returns "png". With no dot,
            ' -1 + 2 = 1 and the whole name comes back lowercased.
            Return Mid(Archivo, Archivo.LastIndexOf(".") + 2).ToLower

        Catch ex As Exception

            SoloExtensionArchivo = ""

            MsgBox(Texto_ES("ERR15") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)

        End Try

    End Function

    ''' <summary>
    ''' Joins a folder and a file name into one path, tidying separators on both sides: an empty
    ''' folder means the application folder, and a folder starting with "\" is placed under it.
    ''' Example: CargarIcono's call with "\Iconos\Yes.png" and "" gives the application folder, then
    ''' "\", then "Iconos\Yes.png".
    ''' </summary>
    Public Function Ruta(ByVal Archivo As String, ByVal Carpeta As String) As String

        Try

            If Carpeta = "" Then Carpeta = My.Application.Info.DirectoryPath

            ' Para controlar el divertimento de poner carpetas relativas
            If Carpeta.StartsWith("\") Then
                Carpeta = My.Application.Info.DirectoryPath & Carpeta
            End If

            ' Para controlar el divertimento de poner fichero comenzando con \
            If Microsoft.VisualBasic.Left(Archivo, 1) = "\" Then
                Archivo = Mid(Archivo, 2)
            End If


            ' Para controlar el divertimento de poner carpetas acabadas en \
            If Microsoft.VisualBasic.Right(Carpeta, 1) = "\" Then
                ' Only one trailing "\" is removed, so the join below adds exactly one separator
                ' in the usual case.
                Carpeta = Mid(Carpeta, 1, Len(Carpeta) - 1)
            End If

            ' Ruta is the function's own return variable, set here and rewritten by the two steps
            ' below. Example for the doubled-separator check: Carpeta "C:\\" loses one "\" above,
            ' the join gives "C:\\Yes.png", its fourth character is "\", so the path is rebuilt
            ' without the added one as "C:\Yes.png".
            Ruta = Carpeta & "\" & Archivo

            ' Controla el divertimento de ponr c:\\archivo
            If Mid(Ruta, 4, 1) = "\" Then Ruta = Carpeta & Archivo

            ' Every "\" becomes the system's own separator, so the path also opens under Mono.
            Ruta = Ruta.Replace("\"c, IO.Path.DirectorySeparatorChar)

        Catch ex As Exception

            ' On any exception the message shows ERR10 and the result is "".
            MsgBox(Texto_ES("ERR10") & vbCrLf & vbCrLf & ex.Message.ToString, MsgBoxStyle.Critical, TituloApp)

            Ruta = ""

        End Try

    End Function

    ''' <summary>
    ''' Finds a form field by reflection: Name gets a "_" prefix, and the search ignores case and
    ''' covers public and non-public instance fields of the runtime type. Example: "txtping" finds a
    ''' field named "_txtPing". No such field gives Nothing; a field holding something other than a
    ''' Control makes the final CType throw.
    ''' </summary>
    Public Function GetControlByName(ByVal Name As String) As Control

        Dim qFields As System.Reflection.FieldInfo

        qFields = Me.GetType().GetField("_" & Name, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.Public)
        If (qFields Is Nothing) Then
            Return Nothing
        End If

        Dim qControl As Object = qFields.GetValue(Me)

        Return CType(qControl, Control)

    End Function

#End Region

#Region " Eventos "

    ''' <summary>
    ''' Disposes the bitmap shown before replacing it, so each selection frees the previous image's
    ''' resources; CargarIcono may return Nothing, which leaves the box empty.
    ''' </summary>
    Private Sub cmbIconos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIconos.SelectedIndexChanged
        If picIcono.Image IsNot Nothing Then picIcono.Image.Dispose()
        picIcono.Image = CargarIcono(cmbIconos.Text)
    End Sub

    ''' <summary>
    ''' Same dispose-then-load step for the minimap icon preview.
    ''' </summary>
    Private Sub cmbIcoMiniMapa_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIcoMiniMapa.SelectedIndexChanged
        If picIconoMinimapa.Image IsNot Nothing Then picIconoMinimapa.Image.Dispose()
        picIconoMinimapa.Image = CargarIcono(cmbIcoMiniMapa.Text)
    End Sub

    ''' <summary>
    ''' Turns a combo entry into an image: "- NONE -" gives Nothing, seven entries are renamed to
    ''' their file names, and any other text is used as is. The file is Iconos\&lt;name&gt;.png
    ''' under the application folder; a missing or unreadable file is caught and also gives Nothing,
    ''' with no message, unlike the path helpers.
    ''' </summary>
    Public Function CargarIcono(ByVal NombreIco As String) As Image
        Dim IconoNombre As String

        Try

            IconoNombre = NombreIco

            Select Case IconoNombre

                Case "- NONE -"
                    Return Nothing

                Case "POSITIVE"
                    IconoNombre = "Yes"

                Case "NEGATIVE"
                    IconoNombre = "No"

                Case "RELOADINGGUN"
                    IconoNombre = "Reload"

                Case "SUPPORTMEWITHFIRE"
                    IconoNombre = "Support"

                Case "ATTACKENEMY"
                    IconoNombre = "AttackSPG"

                Case "ESP"
                    IconoNombre = "Esp"

                Case "ING"
                    IconoNombre = "Ing"

            End Select

            ' An empty combo text falls through the Select unchanged and is stopped here before a
            ' path is built.
            If IconoNombre = "" Then Return Nothing

            ' Example: "POSITIVE" became "Yes", so this loads <application folder>\Iconos\Yes.png.
            Return New Bitmap(Ruta("\Iconos\" & IconoNombre & ".png", ""))


        Catch ex As Exception

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Each grid cell is 30 by 30 pixels; X picks the digit and Y picks the letter, and the tenth
    ''' column is written "0" so every token stays two characters. Example: a click at (45, 70)
    ''' gives Int(1.5) + 1 = 2 and letter index Int(2.33) = 2, "C", so "C2" is toggled.
    ''' </summary>
    Private Sub picPing_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPing.MouseDown

        Dim Columna As String
        Dim Letra As String
        ' The letter list has no "I", so the ninth row is "J" and the tenth "K".
        Dim Letras As String = "ABCDEFGHJK"

        ' Columna is a String, so the number from Int is converted to text and compared as text on
        ' the next line.
        Columna = Int(e.X / 30) + 1
        If Columna = "10" Then Columna = "0"
        Letra = Letras.ToCharArray()(Int(e.Y / 30))

        AnadirCoordenada(Letra & Columna)

        PintarCoordenadas()

    End Sub

    ''' <summary>
    ''' Toggles Coord in the space-separated list in txtPing: every token equal to it is dropped,
    ''' and it is appended at the end only when none was found. Example: "A1 C2" with "C2" becomes
    ''' "A1"; with "B5" it becomes "A1 C2 B5". Tokens that are not coordinates, such as the position
    ''' placeholder, are kept.
    ''' </summary>
    Public Sub AnadirCoordenada(ByVal Coord As String)

        Dim Ya As Boolean = False
        Dim Palabras() As String
        Dim Ping As String = ""

        Palabras = txtPing.Text.Split(" "c)

        If Palabras.Length > 0 Then

            For Each P As String In Palabras

                If P = Coord Then
                    Ya = True
                Else
                    Ping &= P & " "
                End If

            Next

            'Si Ya está, la borramos, y cc. la añadimos
            If Not Ya Then
                Ping &= Coord & " "
            End If

            'Borramos espacios sobrantes
            Ping = Ping.Trim

        End If

        ' Writing the text raises txtPing_TextChanged, which repaints the marks.
        txtPing.Text = Ping

    End Sub

    ''' <summary>
    ''' Redraws the marks from txtPing: the box is refreshed to wipe earlier outlines, then each
    ''' valid token gets a white cell border and a red inner border drawn straight onto the control.
    ''' Such drawing is not kept, so any later repaint of picPing erases it until this runs again.
    ''' The digit gives the horizontal cell and the letter the vertical one.
    ''' </summary>
    Public Sub PintarCoordenadas()
        '
        '   ABCDEFGHJK
        '
        '1  000000000
        '2  000000000
        '3  000000000
        '4  000000000
        '5  000000000
        '6  000000000
        '7  000000000
        '8  000000000
        '9  000000000
        '10 000000000
        '
        'Se debe leer así:  A1 B2 C3 D4 

        Dim Columna As Integer
        Dim Fila As String
        Dim Letras As String = "ABCDEFGHJK"
        Dim Palabras() As String
        Dim P As String
        Dim R As Rectangle
        Dim R1 As Rectangle
        Dim X As Graphics

        Palabras = txtPing.Text.Split(" "c)

        picPing.Refresh()

        If Palabras.Length > 0 Then

            For Each P In Palabras

                If P = "" Then Continue For
                ' Only two-character tokens are cells; the placeholder "%(viewPos)s" and stray
                ' text are skipped here.
                If P.Length <> 2 Then Continue For

                ' The digit "0" stands for the tenth column, so it maps to index 9; a non-digit
                ' makes Val return 0 and the index -1, which the range check rejects. Fila holds
                ' IndexOf's result as text, -1 for a letter not in the list, lower-case letters
                ' included.
                Columna = Val(IIf(P.Substring(1, 1) = "0", "10", P.Substring(1, 1))) - 1
                Fila = Letras.IndexOf(P.Substring(0, 1))

                If (Columna >= 0 And Columna <= 9) And (Fila >= 0 And Fila <= 9) Then

                    ' Example: "C2" gives Columna 1 and Fila 2, so the outer square starts at (30,
                    ' 60) and the red one at (31, 61), one pixel inside with a 28-pixel side.
                    R = New Rectangle(Columna * 30, Fila * 30, 30, 30)
                    R1 = New Rectangle(Columna * 30 + 1, Fila * 30 + 1, 28, 28)
                    ' A new Graphics is created and disposed for each cell.
                    X = picPing.CreateGraphics

                    X.DrawRectangle(Pens.White, R)
                    X.DrawRectangle(Pens.Red, R1)

                    X.Dispose()

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Toggles the "%(viewPos)s" token in the ping text: every occurrence is removed if present,
    ''' otherwise it is appended after a space.
    ''' </summary>
    Private Sub btnPing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPing.Click

        ' Ping position
        If txtPing.Text.Contains("%(viewPos)s") Then
            txtPing.Text = txtPing.Text.Replace("%(viewPos)s", "")
        Else
            txtPing.Text &= " %(viewPos)s"
        End If

        ' Limpiamos el texto de espacios sobrantes, si los hay
        txtPing.Text = txtPing.Text.Trim

        ' Pintamos las coordenadas
        PintarCoordenadas()

    End Sub

    Private Sub txtPing_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPing.TextChanged
        PintarCoordenadas()
    End Sub

    ''' <summary>
    ''' Clearing the text raises TextChanged, so the grid marks vanish too.
    ''' </summary>
    Private Sub btnBorrarCoords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorrarCoords.Click
        txtPing.Text = ""
    End Sub

    ''' <summary>
    ''' KeyUp acts only when this flag is set, so a key released in this box without a KeyDown here
    ''' is ignored.
    ''' </summary>
    Private Sub txtHotKeys_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHotKeys.KeyDown
        PulsaTecla = True
    End Sub

    ''' <summary>
    ''' Swallows every typed character, so the box never shows the raw keys and only the key
    ''' handlers react.
    ''' </summary>
    Private Sub txtHotKeys_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHotKeys.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Captures the hotkey on release: the modifier checkboxes take the Ctrl, Alt and Shift state
    ''' from this event, NombreTecla names the key, and the name is kept in Tag for
    ''' CambioEstadoChks. An unsupported key stores "" and leaves the label as it was.
    ''' </summary>
    Private Sub txtHotKeys_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHotKeys.KeyUp

        If Not PulsaTecla Then Exit Sub

        Dim LaTecla As String = ""

        ' Each assignment that changes a checkbox raises CambioEstadoChks, which still sees the
        ' previous Tag; the label is set again below with the new key.
        chkHKCtrl.Checked = e.Control
        chkHKAlt.Checked = e.Alt
        chkHKShift.Checked = e.Shift

        'Sacamos la tecla
        LaTecla = NombreTecla(e.KeyCode)

        'La guardamos, si se ha pulsado una tecla
        txtHotKeys.Tag = LaTecla

        'Mostramos la Hotkey Completa
        If LaTecla <> "" Then lblFinalHotkey.Text = FinalHotkey(LaTecla)

        ' Cleared so a second release without a new press is ignored.
        PulsaTecla = False

    End Sub

    ''' <summary>
    ''' Maps a Keys value to a key name, or "" for keys it does not cover. Codes 48 to 90 span the
    ''' digit and letter keys, and Chr gives their character: Keys.A is 65, "KEY_A". Number-pad keys
    ''' 96 to 105 become "KEY_NUM0" to "KEY_NUM9", and F1 to F12 (112 to 123) subtract 111, so
    ''' Keys.F5, 116, gives "KEY_F5".
    ''' </summary>
    Public Function NombreTecla(ByVal Code As Keys) As String

        Select Case Code

            Case Keys.Back '8
                Return "KEY_BACKSPACE"

            Case Keys.Space '32
                Return "KEY_SPACE"

            Case Keys.Left '37
                Return "KEY_LEFT"

            Case Keys.Up '38
                Return "KEY_UP"

            Case Keys.Right '39
                Return "KEY_RIGHT"

            Case Keys.Down '40
                Return "KEY_DOWN"

            Case 48 To 90
                Return "KEY_" & Chr(Code)

            Case 96 To 105
                Return "KEY_NUM" & CInt(Code - 96)

            Case 112 To 123
                Return "KEY_F" & CInt(Code - 111)

            Case Else

                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Prefixes the enabled modifiers in the fixed order Ctrl, Alt, Shift, each followed by "+",
    ''' and chkHKRight picks the right-hand or left-hand name for all of them at once. Example: Ctrl
    ''' and Shift checked, Right unchecked, "KEY_F5" gives "KEY_LCONTROL+KEY_LSHIFT+KEY_F5".
    ''' </summary>
    Public Function FinalHotkey(ByVal Tecla As String) As String

        Dim HK As String = ""

        If chkHKCtrl.Checked Then
            HK &= IIf(chkHKRight.Checked, "KEY_RCONTROL+", "KEY_LCONTROL+")
        End If

        If chkHKAlt.Checked Then
            HK &= IIf(chkHKRight.Checked, "KEY_RALT+", "KEY_LALT+")
        End If

        If chkHKShift.Checked Then
            HK &= IIf(chkHKRight.Checked, "KEY_RSHIFT+", "KEY_LSHIFT+")
        End If

        HK &= Tecla

        Return HK

    End Function

    ''' <summary>
    ''' Only relabels the checkboxes; the hotkey label is rebuilt by CambioEstadoChks, which also
    ''' handles this event.
    ''' </summary>
    Private Sub chkHKRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHKRight.CheckedChanged
        If chkHKRight.Checked Then
            chkHKCtrl.Text = "RCONTROL"
            chkHKAlt.Text = "RALT"
            chkHKShift.Text = "RSHIFT"
        Else
            chkHKCtrl.Text = "LCONTROL"
            chkHKAlt.Text = "LALT"
            chkHKShift.Text = "LSHIFT"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the hotkey label from the key stored in Tag whenever a modifier or the side
    ''' changes, so the user need not press the key again; with no stored key name the label is left
    ''' alone.
    ''' </summary>
    Private Sub CambioEstadoChks(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHKCtrl.CheckedChanged, chkHKAlt.CheckedChanged, chkHKShift.CheckedChanged, chkHKRight.CheckedChanged

        If txtHotKeys.Tag <> "" Then lblFinalHotkey.Text = FinalHotkey(txtHotKeys.Tag)

    End Sub

    ''' <summary>
    ''' Any change of menu type, class, command group, tank, map or hotkey reloads the editor for
    ''' the new choice and puts the cursor in the title box.
    ''' </summary>
    Private Sub CambioEstadoRbsMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    cmbEspecificoTanques.SelectedIndexChanged, cmbMapas.SelectedIndexChanged, lstHotkeys.SelectedIndexChanged, _
    RbCmds_Comunes.Click, RbCmds_Equipo.Click, RbCmds_Enemigo.Click, _
    RbClase_Ligero.Click, RbClase_Medio.Click, RbClase_Pesado.Click, RbClase_AT.Click, RbClase_Arty.Click, _
    RbTipo_General.Click, RbTipo_Clase.Click, RbTipo_Especifico.Click, RbTipo_Mapa.Click, RbTipo_HotKeys.Click

        ElegirMenu(False)
        txtTitulo.Focus()

    End Sub

    ''' <summary>
    ''' Picks the command array named by the checked radio buttons and combo boxes, after clearing
    ''' the details and calling MostrarMenus. With ParaDetalles False the array goes to
    ''' SacarDatosMenu, with True to MostrarDetallesComandoRB. The blocks are separate Ifs, not
    ''' ElseIf, so each combination whose buttons are checked is handled in turn.
    ''' </summary>
    Public Sub ElegirMenu(ByVal ParaDetalles As Boolean)
        '
        ' Si no estamos buscando los detalles de uno en concreto
        ' para mostrarlo, sino que buscamos los detalles de todos,
        ' buscando un posible aviso
        '

        'Vaciamos los detalles para rellenarlos luego
        VaciarDetalles()

        'Mostramos los menus de la operación que sean
        MostrarMenus()

        'Vamos eligiendo segun lo que esté pulsado
        'para sacar los detalles
        If RbTipo_General.Checked Then

            ' General menus read from MenuTanques; the class blocks below pair RbTipo_Clase with
            ' one class button to choose among the five per-class menus.
            If RbCmds_Comunes.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuTanques.ComandosComunes)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuTanques.ComandosComunes)
                End If

            End If

            If RbCmds_Equipo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuTanques.ComandosEquipo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuTanques.ComandosEquipo)
                End If

            End If

            If RbCmds_Enemigo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuTanques.ComandosEnemigo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuTanques.ComandosEnemigo)
                End If

            End If

        End If

        If RbTipo_Clase.Checked And RbClase_Ligero.Checked Then

            If RbCmds_Comunes.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuLigeros.ComandosComunes)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuLigeros.ComandosComunes)
                End If

            End If

            If RbCmds_Equipo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuLigeros.ComandosEquipo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuLigeros.ComandosEquipo)
                End If

            End If

            If RbCmds_Enemigo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuLigeros.ComandosEnemigo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuLigeros.ComandosEnemigo)
                End If

            End If

        End If

        If RbTipo_Clase.Checked And RbClase_Medio.Checked Then

            If RbCmds_Comunes.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuMedianos.ComandosComunes)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuMedianos.ComandosComunes)
                End If

            End If

            If RbCmds_Equipo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuMedianos.ComandosEquipo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuMedianos.ComandosEquipo)
                End If

            End If

            If RbCmds_Enemigo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuMedianos.ComandosEnemigo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuMedianos.ComandosEnemigo)
                End If

            End If

        End If

        If RbTipo_Clase.Checked And RbClase_Pesado.Checked Then

            If RbCmds_Comunes.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuPesados.ComandosComunes)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuPesados.ComandosComunes)
                End If


            End If

            If RbCmds_Equipo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuPesados.ComandosEquipo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuPesados.ComandosEquipo)
                End If

            End If

            If RbCmds_Enemigo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuPesados.ComandosEnemigo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuPesados.ComandosEnemigo)
                End If

            End If

        End If

        If RbTipo_Clase.Checked And RbClase_AT.Checked Then

            If RbCmds_Comunes.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuAntiTanques.ComandosComunes)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosComunes)
                End If

            End If

            If RbCmds_Equipo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuAntiTanques.ComandosEquipo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosEquipo)
                End If


            End If

            If RbCmds_Enemigo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuAntiTanques.ComandosEnemigo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuAntiTanques.ComandosEnemigo)
                End If

            End If

        End If

        If RbTipo_Clase.Checked And RbClase_Arty.Checked Then

            If RbCmds_Comunes.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuArtis.ComandosComunes)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuArtis.ComandosComunes)
                End If

            End If

            If RbCmds_Equipo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuArtis.ComandosEquipo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuArtis.ComandosEquipo)
                End If

            End If

            If RbCmds_Enemigo.Checked Then

                If Not ParaDetalles Then
                    SacarDatosMenu(MiMenu.MenuArtis.ComandosEnemigo)
                Else
                    MostrarDetallesComandoRB(MiMenu.MenuArtis.ComandosEnemigo)
                End If

            End If

        End If

        If RbTipo_Especifico.Checked Then

            Dim LI As ListItemTanque

            ' The selected item is taken as a ListItemTanque, whose Indice gives the position in
            ' MenuTanquesEspecificos.
            LI = cmbEspecificoTanques.SelectedItem

            ' A negative Indice skips both the command lookup and the alias selection.
            If LI.Indice >= 0 Then

                If RbCmds_Comunes.Checked Then

                    If Not ParaDetalles Then
                        SacarDatosMenu(MiMenu.MenuTanquesEspecificos(LI.Indice).ComandosComunes)
                    Else
                        MostrarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(LI.Indice).ComandosComunes)
                    End If

                End If

                If RbCmds_Equipo.Checked Then

                    If Not ParaDetalles Then
                        SacarDatosMenu(MiMenu.MenuTanquesEspecificos(LI.Indice).ComandosEquipo)
                    Else
                        MostrarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(LI.Indice).ComandosEquipo)
                    End If

                End If

                If RbCmds_Enemigo.Checked Then

                    If Not ParaDetalles Then
                        SacarDatosMenu(MiMenu.MenuTanquesEspecificos(LI.Indice).ComandosEnemigo)
                    Else
                        MostrarDetallesComandoRB(MiMenu.MenuTanquesEspecificos(LI.Indice).ComandosEnemigo)
                    End If

                End If

                ' An empty alias selects "NO ALIAS". FindStringExact matches the whole name ignoring
                ' case and returns -1 when nothing matches, which clears the selection.
                cmbCmdsAlias.SelectedIndex = cmbCmdsAlias.FindStringExact( _
                 IIf(MiMenu.MenuTanquesEspecificos(LI.Indice).AliasTanque = "", _
                  "NO ALIAS", MiMenu.MenuTanquesEspecificos(LI.Indice).AliasTanque))

            End If

            LI = Nothing

        End If

        If RbTipo_Mapa.Checked Then
            ' Nothing in MenuMapas skips the map branch; otherwise cmbMapas.SelectedIndex is used
            ' directly as the array index.
            If Not MiMenu.MenuMapas Is Nothing Then

                If Not ParaDetalles Then

                    SacarDatosMenu(MiMenu.MenuMapas(cmbMapas.SelectedIndex).ComandosMapa)
                    ' Only the loading path replaces the map picture in picPing, taking the file
                    ' named by ArchivoMapa from the Mapas folder under the application folder.
                    picPing.Load(Ruta("\Mapas\" & MiMenu.MenuMapas(cmbMapas.SelectedIndex).ArchivoMapa, ""))

                Else

                    MostrarDetallesComandoRB(MiMenu.MenuMapas(cmbMapas.SelectedIndex).ComandosMapa)

                End If


            End If
        End If

        If RbTipo_HotKeys.Checked Then

            If Not MiMenu.HotKeys Is Nothing Then

                ' Hotkeys go to MostrarDetallesComando with the first selected list index whatever
                ' ParaDetalles is, and nothing happens when no row is selected.
                If lstHotkeys.SelectedIndices.Count > 0 Then _
                     MostrarDetallesComando(MiMenu.HotKeys, lstHotkeys.SelectedIndices(0))

            End If

        End If

        ' Drawn last so the marks from txtPing sit on top of whatever picture picPing now shows,
        ' including a newly loaded map.
        PintarCoordenadas()

    End Sub

#End Region

End Class
