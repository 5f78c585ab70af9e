' Builds the editor's empty in-memory menu model and its combo boxes when the form loads, then
' finds and opens the RadialMenu.xml to edit. There are command slots for each vehicle class, one
' entry per listed tank whose outline image is in the Contornos folder, and one entry per file in
' the Mapas folder. The XML path is tried in this order: the current RutaRadialMenuXML, then the
' first line of ruta.txt, then a file picker. A successful open writes the path back to ruta.txt
' for the next start, and a failed open deletes that file. Buttons that need a loaded XML stay
' disabled until the open succeeds.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MainForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' TituloApp is kept separately because message boxes use it as their caption, while
        ' Me.Text later gets the opened file name appended.
        TituloApp = Texto_ES("TituloApp") & " v" & My.Application.Info.Version.ToString

        Me.Text = TituloApp
        picPing.Load(Ruta("\Mapas\Default.png", ""))

        MostrarIconoIdioma()

        IniciarVariableMiMenu()
        ' The XML-dependent buttons are disabled before any lookup, and only a successful open at
        ' the next steps enables them again.
        BotonesCargaXML(False)
        ConfigListView()

        If EncontrarArchivoConfigXML() Then
            If AbrirConfigXML(RutaRadialMenuXML) Then
                ' The path is saved only after AbrirConfigXML succeeds, so ruta.txt never points
                ' at a file that failed to open.
                GuardarArchivoRuta()
                CargarHotkeys()
                CargarMapKeys()
                BotonesCargaXML(True)
                ElegirMenu(False)
                Me.Text = Texto_ES("TituloApp") & " v" & My.Application.Info.Version.ToString & " (" & SoloArchivo(RutaRadialMenuXML) & ")"
                btnAcercade.Focus()
            Else
                ' Deleting ruta.txt stops the next start from rereading the same path that just
                ' failed, so the lookup falls through to the file picker.
                File.Delete(Ruta("ruta.txt", ""))
            End If
        Else
            ' Reached when no file was found, the picker was cancelled, or
            ' EncontrarArchivoConfigXML caught an exception.
            MsgBox(Texto_ES("NoConfigXML"), MsgBoxStyle.Critical, TituloApp)
        End If

    End Sub

    ''' <summary>
    ''' Resets every class menu to fresh arrays, where New Comandos(5) {} gives six slots, indices 0
    ''' to 5. It then rebuilds the specific-tank list and the map list with their combo boxes, so
    ''' any earlier command data in MiMenu is discarded.
    ''' </summary>
    Public Sub IniciarVariableMiMenu()
        MiMenu.TeclaMenuMapa = ""
        MiMenu.MenuTanques.ComandosComunes = New Comandos(5) {}
        MiMenu.MenuTanques.ComandosEquipo = New Comandos(5) {}
        MiMenu.MenuTanques.ComandosEnemigo = New Comandos(5) {}
        MiMenu.MenuLigeros.ComandosComunes = New Comandos(5) {}
        MiMenu.MenuLigeros.ComandosEquipo = New Comandos(5) {}
        MiMenu.MenuLigeros.ComandosEnemigo = New Comandos(5) {}
        MiMenu.MenuMedianos.ComandosComunes = New Comandos(5) {}
        MiMenu.MenuMedianos.ComandosEquipo = New Comandos(5) {}
        MiMenu.MenuMedianos.ComandosEnemigo = New Comandos(5) {}
        MiMenu.MenuPesados.ComandosComunes = New Comandos(5) {}
        MiMenu.MenuPesados.ComandosEquipo = New Comandos(5) {}
        MiMenu.MenuPesados.ComandosEnemigo = New Comandos(5) {}
        MiMenu.MenuAntiTanques.ComandosComunes = New Comandos(5) {}
        MiMenu.MenuAntiTanques.ComandosEquipo = New Comandos(5) {}
        MiMenu.MenuAntiTanques.ComandosEnemigo = New Comandos(5) {}
        MiMenu.MenuArtis.ComandosComunes = New Comandos(5) {}
        MiMenu.MenuArtis.ComandosEquipo = New Comandos(5) {}
        MiMenu.MenuArtis.ComandosEnemigo = New Comandos(5) {}

        NombresTanquesEspecificos()

        cmbCmdsAlias.Items.Clear()
        cmbCmdsAlias.Items.Add("NO ALIAS")

        Dim ArchivosMapas As String() = ListarArchivosEn(Ruta("\Mapas", ""))

        ' The array is sized to the file count. With no map files, ReDim to -1 gives an empty
        ' array and the loop below does nothing.
        ReDim MiMenu.MenuMapas(ArchivosMapas.Length - 1)

        ' The selection is read before Items.Clear, which would reset it, so the same map can be
        ' reselected after the rebuild.
        Dim SelecMapa As Integer = cmbMapas.SelectedIndex
        cmbMapas.Items.Clear()

        For i As Integer = 0 To UBound(ArchivosMapas)
            MiMenu.MenuMapas(i).NombreMapa = "Map_" & SoloNombreArchivo(ArchivosMapas(i))
            MiMenu.MenuMapas(i).ArchivoMapa = ArchivosMapas(i)
            MiMenu.MenuMapas(i).ComandosMapa = New Comandos(5) {}

            cmbMapas.Items.Add(MiMenu.MenuMapas(i).NombreMapa)
        Next
        ' A previous index still in range is kept, otherwise the last map is chosen. For example,
        ' with three maps a saved index of 1 stays 1, while the first call's -1 becomes 2. With no
        ' maps, Count - 1 is -1, which leaves nothing selected.
        cmbMapas.SelectedIndex = IIf(SelecMapa >= 0 And SelecMapa < cmbMapas.Items.Count, SelecMapa, cmbMapas.Items.Count - 1)

    End Sub

    ''' <summary>
    ''' For each name in the fixed list, looks in Contornos for an outline image and fills the slot
    ''' with the same index. Names with no image keep a default slot and get no combo entry.
    ''' </summary>
    Public Sub NombresTanquesEspecificos()

        'Por orden para que reconozca los IDS
        Dim TanquesEspecificos As String() = {"Ch01_Type59", "Ch02_Type62", "ch04_t34_1", "ch05_t34_2", "ch06_renault_nc31", "ch07_vickers_mke_type_bt26", "ch08_type97_chi_ha", "ch09_m5", "ch10_is2", "ch11_110", "ch12_111_1_2_3", _
                                              "ch15_59_16", "ch16_wz_131", "ch17_wz131_1_wz132", "ch18_wz-120", "ch19_121", "ch20_type58", "ch21_t34", "ch22_113", "AMX38", "AMX40", "AMX50_Foch", "AMX_105AM", "AMX_12t", "AMX_13F3AM", "AMX_13_75", "AMX_13_90", "AMX_50Fosh_155", "AMX_50_100", "AMX_50_120", "AMX_AC_Mle1946", "AMX_AC_Mle1948", "AMX_M4_1945", "ARL_44", "ARL_V39", "B1",
                                              "Bat_Chatillon155", "Bat_Chatillon25t", "BDR_G1B", "D1", "D2", "ELC_AMX", "F10_AMX_50B", "FCM_36Pak40", "FCM_50t", "Hotchkiss_H35", "Lorraine155_50", "Lorraine155_51", "Lorraine39_L_AM", "Lorraine40t", "RenaultBS", "RenaultFT", "RenaultFT_AC", "RenaultUE57", "Somua_Sau_40", "S_35CA", "_105_leFH18B2",
                                              "B-1bis_captured", "Bison_I", "DickerMax", "E-100", "E-50", "E-75", "E50_Ausf_M", "Ferdinand", "G20_Marder_II", "Grille", "G_E", "G_Panther", "G_Tiger", "H39_captured", "Hetzer", "Hummel", "JagdPanther", "JagdPantherII", "JagdPzIV", "JagdPz_E100", "JagdTiger", "JagdTiger_SdKfz_185", "Lowe", "Ltraktor", "Maus", "Panther_II", "Panther_M10", "PanzerJager_I", "Pz35t", "Pz38t", "Pz38_NA", "pzi", "PzII", "PzIII", "PzIII_A", "PzIII_IV", "pziii_training", "PzII_J", "PzII_Luchs", "PzIV", "PzIV_Hydro", "PzIV_schmalturm", "pzi_ausf_c", "PzV", "PzVI", "PzVIB_Tiger_II", "pzvib_tiger_ii_training", "PzVI_Tiger_P", "PzV_PzIV", "PzV_PzIV_ausf_Alfa", "pzv_training", "pz_ii_ausfg", "S35_captured", "StuGIII", "Sturmpanzer_II", "T-15", "T-25", "VK1602", "VK2801", "VK3001H", "VK3001P", "VK3002DB", "VK3601H", "VK4502A", "VK4502P", "Wespe",
                                              "GB01_Medium_Mark_I", "GB03_Cruiser_Mk_I", "GB04_Valentine", "GB05_Vickers_Medium_Mk_II", "GB06_Vickers_Medium_Mk_III", "GB07_Matilda", "GB08_Churchill_I", "GB09_Churchill_VII", "GB10_Black_Prince", "GB11_Caernarvon", "GB12_Conqueror", "GB13_FV215b", "GB20_Crusader", "GB21_Cromwell", "GB22_Comet", "GB23_Centurion", "GB24_Centurion_Mk3", "gb32_tortoise", "gb39_universal_carrierqf2", "gb40_gun_carrier_churchill", "gb42_valentine_at", "gb48_fv215b_183", "gb57_alecto", "GB58_Cruiser_Mk_III", "GB59_Cruiser_Mk_IV",
                                              "GB60_Covenanter", "GB63_TOG_II", "GB68_Matilda_Black_Prince", "GB69_Cruiser_Mk_II", "GB70_FV4202_105", "GB71_AT_15A", "gb72_at15", "gb73_at2", "gb74_at8", "gb75_at7", "M103", "M10_Wolverine", "M12", "M18_Hellcat", "M22_Locust", "M24_Chaffee", "M2_lt", "M2_med", "M36_Slagger", "M37", "M3_Grant", "M3_Stuart", "M40M43", "M41", "M46_Patton", "M48A1", "M4A2E4", "M4A3E8_Sherman", "M4_Sherman", "M5_Stuart", "M6", "M6A2E1", "M7_med", "M7_Priest", "M8A1", "Pershing", "Ram-II", "Sherman_Jumbo", "T110", "T110E3", "T110E4", "T14", "T18", "T1_Cunningham", "T1_E6", "T1_hvy", "T20", "t21", "T25_2", "T25_AT", "T26_E4_SuperPershing", "T28", "T28_Prototype", "T29", "T2_lt", "T2_med", "T30", "T32", "T34_hvy", "T40", "T49", "t54e1", "T57", "t57_58", "t69", "T71", "T82", "T92", "T95",
                                              "A-20", "A-32", "AT-1", "BT-2", "BT-7", "BT-SV", "Churchill_LL", "GAZ-74b", "IS-3", "IS-4", "IS-7", "IS", "IS8", "ISU-152", "KV-13", "KV-1s", "KV-220", "KV-220_action", "KV-3", "KV-5", "KV1", "KV2", "KV4", "M3_Stuart_LL", "Matilda_II_LL", "MS-1", "Object252", "Object263", "Object268", "Object_212", "Object_261", "Object_704", "S-51", "ST_I", "SU-100", "SU-101", "SU-14", "SU-152", "SU-18", "SU-26", "SU-5", "SU-76", "SU-8", "SU-85", "SU100M1", "su100y", "SU122_44", "SU122_54", "SU_85I", "T-127", "T-26", "T-28", "T-34-85", "T-34", "T-43", "T-44", "T-46", "T-50", "T-54", "T150", "T62A", "Tetrarch_LL", "T_50_2", "Valentine_LL"}

        Dim ArchivoEspecificos As String()

        ArchivoEspecificos = ListarArchivosEn(Ruta("\Contornos", ""))
        Dim aliastanque As String = ""
        Dim nacion As String = ""
        Dim nombretanque As String = ""
        Dim EstaArchivo As Boolean

        ' Sized to the whole name list, not to the matches, so slot i always belongs to
        ' TanquesEspecificos(i).
        ReDim MiMenu.MenuTanquesEspecificos(TanquesEspecificos.Length - 1)
        cmbEspecificoTanques.Items.Clear()
        ' The header item carries id -1 so it can be told apart from real tank slots.
        cmbEspecificoTanques.Items.Add(New ListItemTanque(Texto_ES("CabeceraTanques"), "cabecera", -1))

        For i As Integer = 0 To UBound(TanquesEspecificos)
            EstaArchivo = False
            For Each archivoespe In ArchivoEspecificos
                ' The match is a case-insensitive substring test on "-name.png", and the first
                ' matching entry wins. For "T-34" the test looks for "-t-34.png", so
                ' "abc-T-34.png" matches but "abc-T-34-85.png" does not.
                If archivoespe.ToLower.Contains(("-" & TanquesEspecificos(i) & ".png").ToLower) Then
                    nombretanque = archivoespe
                    EstaArchivo = True
                    Exit For
                End If
            Next
            If EstaArchivo Then
                aliastanque = TanquesEspecificos(i)
                ' The nation is the text before the first hyphen of the matched entry, so
                ' "abc-T-34.png" gives "abc" even though the tank name itself contains hyphens.
                nacion = nombretanque.Substring(0, nombretanque.IndexOf("-"))
                MiMenu.MenuTanquesEspecificos(i).NombreArchivoTanque = nombretanque
                MiMenu.MenuTanquesEspecificos(i).NombreTanque = aliastanque
                MiMenu.MenuTanquesEspecificos(i).Nacion = nacion
                MiMenu.MenuTanquesEspecificos(i).AliasTanque = ""
                MiMenu.MenuTanquesEspecificos(i).ComandosComunes = New Comandos(5) {}
                MiMenu.MenuTanquesEspecificos(i).ComandosEquipo = New Comandos(5) {}
                MiMenu.MenuTanquesEspecificos(i).ComandosEnemigo = New Comandos(5) {}

                ' The item keeps i so a combo selection leads back to its slot in
                ' MenuTanquesEspecificos.
                cmbEspecificoTanques.Items.Add(New ListItemTanque(aliastanque, "Tanque", i))

            End If
        Next
        cmbEspecificoTanques.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Returns True once RutaRadialMenuXML names an existing file. Any exception is swallowed and
    ''' the function then returns its default, False.
    ''' </summary>
    Public Function EncontrarArchivoConfigXML() As Boolean

        Try
            If RutaRadialMenuXML <> "" AndAlso File.Exists(RutaRadialMenuXML) Then Return True

            ' ruta.txt is read only when the current path is empty or missing. CargarArchivoRuta
            ' may also clear the path.
            If File.Exists(Ruta("ruta.txt", "")) Then
                CargarArchivoRuta()
            End If

            If File.Exists(RutaRadialMenuXML) Then Return True

            ' The result of the file picker becomes the result of the whole lookup.
            Return MostrarDialogoAbrirArchivo()
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick the game folder, then offers each res_mods subfolder that holds
    ''' scripts\client\gui\Scaleform\RadialMenu.xml until one is accepted.
    ''' </summary>
    Public Function MostrarDialogoAbrir() As Boolean

        DialogoAbrir.Description = Texto_ES("DialogoAbrir")
        If DialogoAbrir.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Return False
        Else
            ' Any folder whose SoloArchivo result is not exactly "World_of_Tanks" is refused with
            ' False.
            If SoloArchivo(DialogoAbrir.SelectedPath) <> "World_of_Tanks" Then
                Return False
            Else
                ' Subfolders are checked in reverse of the order ListarCarpetasEn returns them.
                Dim ListaRutasRes As String() = ListarCarpetasEn(Ruta("res_mods", DialogoAbrir.SelectedPath)).Reverse.ToArray
                For Each CarpetaVer In ListaRutasRes
                    ' RutaRadialMenuXML is overwritten with each candidate, so if every candidate
                    ' is declined or missing the function returns False with the last candidate
                    ' still stored.
                    RutaRadialMenuXML = Ruta("res_mods\" & CarpetaVer & "\scripts\client\gui\Scaleform\RadialMenu.xml", DialogoAbrir.SelectedPath)
                    If IO.File.Exists(RutaRadialMenuXML) Then
                        ' MsgBoxStyle.OkOnly is zero, so the prompt is a plain Yes/No. Answering
                        ' No moves on to the next subfolder.
                        If MsgBox(Texto_ES("DialogoAbrir2") & "'" & CarpetaVer & "'" & vbCrLf & Texto_ES("DialogoAbrir3"), CType(MsgBoxStyle.YesNo + MsgBoxStyle.OkOnly, MsgBoxStyle), TituloApp) = MsgBoxResult.Yes Then
                            ' On Yes the chosen path is written to ruta.txt straight away,
                            ' replacing its previous content.
                            Dim streamWriter As New StreamWriter(Ruta("ruta.txt", ""))
                            streamWriter.WriteLine(RutaRadialMenuXML)
                            streamWriter.Close()
                            streamWriter.Dispose()
                            Return True
                        End If

                    End If
                Next
            End If
        End If

    End Function

    Public Function MostrarDialogoAbrirArchivo() As Boolean

        DialogoAbrirArchivo.Title = Texto_ES("DialogoAbrirArchivo")
        If DialogoAbrirArchivo.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Return False
        Else
            ' The path is stored before the existence check, so it changes even when False is
            ' returned.
            RutaRadialMenuXML = DialogoAbrirArchivo.FileName
            If IO.File.Exists(RutaRadialMenuXML) Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Takes the first line of ruta.txt as the XML path and accepts it only if SoloExtensionArchivo
    ''' gives "xml".
    ''' </summary>
    Public Sub CargarArchivoRuta()
        Dim streamReader As StreamReader = Nothing
        Try
            streamReader = New StreamReader(Ruta("ruta.txt", ""))
            Dim RutaMirar As String = streamReader.ReadLine()
            ' A blank line leaves the previous path in place, and the extension test below then
            ' applies to that value. An empty file makes ReadLine return Nothing, so Trim throws
            ' and the Catch branch runs.
            If RutaMirar.Trim <> "" Then RutaRadialMenuXML = RutaMirar

            If SoloExtensionArchivo(RutaRadialMenuXML) <> "xml" Then
                RutaRadialMenuXML = ""
            End If

            streamReader.Close()
            streamReader.Dispose()
        Catch ex As Exception
            ' On any read error the path is cleared so EncontrarArchivoConfigXML falls through to
            ' the picker after the message.
            If streamReader IsNot Nothing Then streamReader.Close()
            RutaRadialMenuXML = ""
            MsgBox(Texto_ES("ERR14") & vbCrLf & vbCrLf & ex.Message.ToString, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), TituloApp)

        End Try

    End Sub

    ''' <summary>
    ''' Overwrites ruta.txt with the current path as a single line, which CargarArchivoRuta reads
    ''' back on the next start.
    ''' </summary>
    Public Sub GuardarArchivoRuta()

        Dim streamWriter As New StreamWriter(Ruta("ruta.txt", ""))
        streamWriter.WriteLine(RutaRadialMenuXML)
        streamWriter.Close()
        streamWriter.Dispose()

    End Sub

End Class
