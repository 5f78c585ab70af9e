' Helpers of the tests: they open MainForm the way the program does at start, with ruta.txt beside
' the exe naming a fresh copy of stubs/RadialMenu.xml (or of another file), so no file dialog or
' message box comes up.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Ayuda

    Friend Function AbrirEditor(Optional ByRef Copia As String = Nothing, Optional ByVal Origen As String = Nothing) As MainForm
        Copia = Path.Combine(Path.GetTempPath(), "RadialMenu-" & Guid.NewGuid.ToString("N") & ".xml")
        File.Copy(If(Origen, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RadialMenu.xml")), Copia)
        Dim f As New MainForm
        File.WriteAllText(f.Ruta("ruta.txt", ""), Copia)
        f.Show()
        Return f
    End Function

    ''' <summary>Runs Accion and closes each message box that it brings up, so that a test reaching one fails instead of waiting for a click; returns how many came up.</summary>
    Friend Function CerrandoMensajes(ByVal Accion As Action) As Integer
        Dim Cerrados As Integer = 0
        Using Reloj As New Timer With {.Interval = 300}
            AddHandler Reloj.Tick, Sub()
                                       For Each Ventana As Form In Application.OpenForms.Cast(Of Form).Where(Function(v) TypeOf v IsNot MainForm).ToArray
                                           Ventana.Close()
                                           Cerrados += 1
                                       Next
                                   End Sub
            Reloj.Start()
            Accion()
        End Using
        Return Cerrados
    End Function

    ''' <summary>Raises a control's protected OnMouseDown, OnKeyDown or OnKeyUp, as the mouse or the keyboard does.</summary>
    Friend Sub Disparar(ByVal c As Control, ByVal Metodo As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(Metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    Friend Sub Elegir(ByVal cmb As ComboBox, ByVal Texto As String)
        cmb.SelectedIndex = cmb.FindStringExact(Texto)
        Assert.True(cmb.SelectedIndex >= 0, Texto)
    End Sub

    ''' <summary>Every leaf element with text, as "path=value", sorted; slots saved as placeholders are left out.</summary>
    Friend Function Hojas(ByVal Archivo As String, ByVal Vacio As String) As List(Of String)
        Dim doc As New XmlDocument
        doc.Load(Archivo)
        Dim r As New List(Of String)
        For Each n As XmlNode In doc.SelectNodes("//*[not(*)]")
            If n.InnerText = "" Then Continue For
            If n.Name = "Title" AndAlso n.InnerText = Vacio AndAlso n.ParentNode.ChildNodes.Count = 1 Then Continue For
            Dim p As String = ""
            Dim x As XmlNode = n
            Do While x IsNot doc.DocumentElement
                p = "/" & x.Name & "[" & x.ParentNode.ChildNodes.Cast(Of XmlNode).TakeWhile(Function(h) h IsNot x).Count(Function(h) h.Name = x.Name) & "]" & p
                x = x.ParentNode
            Loop
            r.Add(p & "=" & n.InnerText)
        Next
        r.Sort(StringComparer.Ordinal)
        Return r
    End Function

    Friend Function Nodo(ByVal Archivo As String, ByVal XPath As String) As String
        Dim doc As New XmlDocument
        doc.Load(Archivo)
        Dim n As XmlNode = doc.SelectSingleNode(XPath)
        Return If(n Is Nothing, Nothing, n.InnerText)
    End Function

End Module
