Imports RalvaRia.helpers
Imports Legalia2.Helpers
Imports RalvaRia
Imports Microsoft.Reporting.WinForms


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEntradaDatos
    Inherits frmBase

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPresentanteApellido1 As System.Windows.Forms.Label
    Friend WithEvents lblPresentanteSolicitaRetencion As System.Windows.Forms.Label
    Friend WithEvents cboPresentanteSolicitaRetencion As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoPersona As System.Windows.Forms.Label
    Friend WithEvents lblNombre As System.Windows.Forms.Label
    Friend WithEvents lblNif As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider2 As System.Windows.Forms.ErrorProvider
    Friend WithEvents cboMunicipio As System.Windows.Forms.ComboBox
    Friend WithEvents cboPresentanteMunicipio As System.Windows.Forms.ComboBox
    Friend WithEvents txtDatosRegistralesIRUS As System.Windows.Forms.TextBox
    Friend WithEvents lblDatosRegistralesIRUS As System.Windows.Forms.Label

    Private CodigoSeleccionado As Integer

    ''' <summary>
    ''' Which menu and toolbar items ActivacionIconosBarra enables.
    ''' </summary>
    Public Enum enumActivacionIconos
        HayLegalizacionCargada = 1
        NoHayLegalizacionCargada = 2
        DesactivarTodo = 3
    End Enum

    Private _PendienteGuardar As Boolean
    ''' <summary>
    ''' Because this is Public, other forms can set it. It starts as String.Empty, so a reader never
    ''' gets Nothing.
    ''' </summary>
    Public campoponerfoco As String = String.Empty

#Region "VARIABLES"
    ''' <summary>
    ''' The company group and the presenter group each have their own province old-value string and
    ''' loading flag, so the two groups never share state.
    ''' </summary>
    Private _cboprovinciaoldvalue As String = ""

    ''' <summary>
    ''' A Boolean field defaults to False anyway. It is written out here to make the starting state
    ''' explicit.
    ''' </summary>
    Private _estarcargandocbomunicipio As Boolean = False

    Private _cbopresentanteprovinciaoldvalue As String = ""

    Private _estarcargandocbopresentantemunicipio As Boolean = False

#End Region

    ''' <summary>
    ''' The WithEvents control fields below are Nothing until assigned, so code that reads them
    ''' belongs after InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This attribute makes the debugger step over this method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub Abrir(ByVal PathDatos As String)
        Throw New NotImplementedException()
    End Sub

    Public Function CancelarPendienteGuardar() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function CancelaGuardar() As Boolean
        Throw New NotImplementedException()
    End Function

    Private Sub evValidarAlValidar(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException()
    End Sub

    Private Sub ValidarTodosLosControles(ByVal cContenedor As Control, ByVal MostrarMensaje As Boolean)
        Throw New NotImplementedException()
    End Sub

    Private Sub VerificarRegistroYProvincia(ByVal MostrarMensaje As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub Validar()
        Throw New NotImplementedException()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposing is False when the runtime finalizer calls this, and managed components
            ' must not be touched then. The Nothing check covers a form whose components container
            ' was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form still releases its own resources even if
            ' disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
