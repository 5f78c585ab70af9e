' The rules the jobs rest on, called on a MainForm as the program creates it.
Public Class ReglasTests

    ''' <summary>
    ''' Builds commands that carry only a title, so EstaVacio and EstaCompleto can be checked on
    ''' titles alone; a Nothing argument gives an entry whose title is Nothing, not a missing entry.
    ''' </summary>
    Private Shared Function Menu(ParamArray Titulos() As String) As MainForm.Comandos()
        Return Titulos.Select(Function(t) New MainForm.Comandos With {.Titulo = t}).ToArray
    End Function

    <Fact>
    Public Sub PlaceholderTitlesCountAsEmptyInAnyCase()
        Using f As New MainForm
            Assert.True(f.EstaVacio(Nothing))
            ' Placeholder titles in any letter case, and a Nothing title, all count as empty,
            ' while one real title such as "Go" makes the menu non-empty.
            Assert.True(f.EstaVacio(Menu("VACIO", "Empty", "Sin Configuración", "no config", Nothing)))
            Assert.False(f.EstaVacio(Menu("Empty", "Go")))
            ' By these cases, five real titles followed by a Nothing or placeholder sixth title
            ' are not complete, yet five Nothing titles followed by "" are.
            Assert.False(f.EstaCompleto(Nothing))
            Assert.False(f.EstaCompleto(Menu("a", "b", "c", "d", "e", Nothing)))
            Assert.False(f.EstaCompleto(Menu("a", "b", "c", "d", "e", "EMPTY")))
            Assert.True(f.EstaCompleto(Menu(Nothing, Nothing, Nothing, Nothing, Nothing, "")))
        End Using
    End Sub

    <Fact>
    Public Sub RemoveAtShiftsTheLaterElementsDown()
        Using f As New MainForm
            Dim a() As String = {"a", "b", "c", "d"}
            ' RemoveAt replaces the caller's array with a shorter one: removing index 1 of a, b,
            ' c, d moves c and d down one place.
            f.RemoveAt(a, 1)
            Assert.Equal({"a", "c", "d"}, a)
            f.RemoveAt(a, 2)
            Assert.Equal({"a", "c"}, a)
            Dim b() As String = {"x"}
            ' Removing the only element leaves a zero-length array rather than Nothing.
            f.RemoveAt(b, 0)
            Assert.Empty(b)
        End Using
    End Sub

    <Fact>
    Public Sub FixLeavesAFileWhoseOnlyDoubleDashesAreCommentDelimiters()
        ' A GUID file name in the temp folder keeps runs from sharing the file.
        Dim Archivo As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xml")
        ' Dashes appear inside a comment, around x and in an element name, but "--" appears only
        ' as comment delimiters, so FixArchivoConfigXML has to leave every character, line breaks
        ' included, as it was.
        Dim Texto As String = "<?xml version=""1.0""?>" & vbLf & "<!-- a - b -->" & vbLf & "<RadialMenu.xml><AT-SPGMenu>- x -</AT-SPGMenu><!--c--></RadialMenu.xml>"
        File.WriteAllText(Archivo, Texto)
        Using f As New MainForm
            f.FixArchivoConfigXML(Archivo)
        End Using
        Assert.Equal(Texto, File.ReadAllText(Archivo))
    End Sub

    <Fact>
    Public Sub FileNamePartsAreCutAtTheSeparatorAndTheLastDot()
        Using f As New MainForm
            ' SoloArchivo keeps what follows the last separator and returns a bare name unchanged.
            Assert.Equal("germany-E-100.png", f.SoloArchivo(Path.Combine("res", "Contornos", "germany-E-100.png")))
            Assert.Equal("Yes.png", f.SoloArchivo("Yes.png"))
            Assert.Equal("germany-E-100", f.SoloNombreArchivo("germany-E-100.png"))
            ' Only the last dot is cut, so "a.b.png" keeps "a.b".
            Assert.Equal("a.b", f.SoloNombreArchivo("a.b.png"))
            ' The extension comes back lower-cased; with no dot, the whole name is returned
            ' lower-cased.
            Assert.Equal("xml", f.SoloExtensionArchivo("Radial.Menu.XML"))
            Assert.Equal("readme", f.SoloExtensionArchivo("README"))
        End Using
    End Sub

    <Fact>
    Public Sub RutaJoinsWithTheSystemSeparator()
        Dim s As Char = Path.DirectorySeparatorChar
        Using f As New MainForm
            ' Trimming the trailing separator lets Path.Combine build the expected path without a
            ' doubled separator.
            Dim Exe As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(s)
            ' An empty base means the executable's folder, and the backslashes in the name become
            ' the system separator.
            Assert.Equal(Path.Combine(Exe, "Mapas", "Default.png"), f.Ruta("\Mapas\Default.png", ""))
            Assert.True(File.Exists(f.Ruta("\Mapas\Default.png", "")))
            Assert.Equal(Path.Combine(Exe, "sub", "a.txt"), f.Ruta("a.txt", "\sub\"))
            ' The doubled backslash in the base collapses to one separator.
            Assert.Equal("C:" & s & "Yes.png", f.Ruta("Yes.png", "C:\\"))
            Assert.Equal("C:" & s & "res_mods" & s & "x", f.Ruta("res_mods\x", "C:\"))
        End Using
    End Sub

    <Fact>
    Public Sub EveryIconAndMinimapCommandOfTheListsHasItsImage()
        Using f As New MainForm
            ' The first minimap entry is skipped; the last two asserts show that "- NONE -" and an
            ' unknown name give Nothing.
            For Each Nombre As String In f.cmbIconos.Items.Cast(Of String).Concat(f.cmbIcoMiniMapa.Items.Cast(Of String).Skip(1))
                Assert.True(f.CargarIcono(Nombre) IsNot Nothing, Nombre)
            Next
            Assert.Null(f.CargarIcono("- NONE -"))
            Assert.Null(f.CargarIcono("Unknown"))
        End Using
    End Sub

    <Fact>
    Public Sub AHotkeyIsReadIntoTheChecksAndBuiltBack()
        Using f As New MainForm
            ' LeerHotkey returns its input and sets the Ctrl, Shift and Right checks from it.
            Assert.Equal("KEY_RCONTROL+KEY_LSHIFT+KEY_F", f.LeerHotkey("KEY_RCONTROL+KEY_LSHIFT+KEY_F"))
            Assert.True(f.chkHKCtrl.Checked And f.chkHKShift.Checked And f.chkHKRight.Checked)
            Assert.False(f.chkHKAlt.Checked)
            ' The one Right check applies to every modifier, so the KEY_LSHIFT that was read in is
            ' rebuilt as KEY_RSHIFT.
            Assert.Equal("KEY_RCONTROL+KEY_RSHIFT+KEY_F", f.FinalHotkey(f.txtHotKeys.Tag))
            Assert.Equal("No Hotkey", f.LeerHotkey(Nothing))
            Assert.Equal("", f.txtHotKeys.Tag)
            ' ShiftKey gives an empty name, which leaves the trailing "|".
            Assert.Equal("KEY_NUM3|KEY_F12|KEY_7|", String.Join("|", {Keys.NumPad3, Keys.F12, Keys.D7, Keys.ShiftKey}.Select(Function(k) f.NombreTecla(k))))
        End Using
    End Sub

End Class
