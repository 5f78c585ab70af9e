' Partial Windows Forms class for the radial menu editor, holding designer-declared controls plus
' the editor's working state: a file path, the menu object being filled and serialized, and a
' command held for copy and paste. The constructor builds the controls through
' InitializeComponent, and Dispose releases the components container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls whenever the field is
    ''' assigned.
    ''' </summary>
    Friend WithEvents lblMapasTeclaMenu As System.Windows.Forms.Label
    Friend WithEvents lblMapasSelecionar As System.Windows.Forms.Label
    Friend WithEvents cmbMapasTeclaMenu As System.Windows.Forms.ComboBox
    Friend WithEvents picNacion As System.Windows.Forms.PictureBox
    Friend WithEvents btnCmdMostrarAlias As System.Windows.Forms.Button
    Friend WithEvents lblNacion As System.Windows.Forms.Label
    Friend WithEvents picCoorNum As System.Windows.Forms.PictureBox
    Friend WithEvents picCoorLetras As System.Windows.Forms.PictureBox
    Friend WithEvents RbCmd6 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbRbCmd6 As System.Windows.Forms.ComboBox
    Friend WithEvents btnRbCmd6 As System.Windows.Forms.Button
    Friend WithEvents DialogoAbrirArchivo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCopiar As System.Windows.Forms.Button
    Friend WithEvents btnPegar As System.Windows.Forms.Button
    Friend WithEvents lstHotkeys As System.Windows.Forms.ListView
    Friend WithEvents txtActualizaciones As System.Windows.Forms.TextBox
    Friend WithEvents cmbRaton As System.Windows.Forms.ComboBox
    Friend WithEvents picRaton As System.Windows.Forms.PictureBox

    Private TituloApp As String

    Private PosTextBox As Integer ' Posición en el Textbox 
    Private PulsaTecla As Boolean ' Boolean para cuando se apreten atajos

    Private RutaRadialMenuXML As String = "" 'Ruta dónde se guardara/leerá el radial_menu.XML
    Private MiMenu As MenuRadial  'Mi Menú que se ira rellenando y serializando
    Private ComandoCopiarPegar As Comandos

    ''' <summary>
    ''' Controls must be created here before any member or handler touches the WithEvents fields.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if disposing the container throws.
        Try
            ' Managed components are released only on explicit disposal, and the container may be
            ' Nothing if no components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
