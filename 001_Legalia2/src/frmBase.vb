' Base form that rescales child controls and steps font sizes on resize, but only when the form's
' Name is frmEntradaDatos. AjustaTamanio is the entry point: it gets scale factors, lets
' configuration override them, runs EscalarControl over the control tree, then, depending on
' window state, runs EscalarTipoDeFuente, which asks calcularFontSizeFuente for each new font.
' EscalarControles and EscalarFuentes gate those passes, and _fuentesYaMaximizadas carries state
' between calls so maximized fonts grow only once.
#Region "Option"
Option Strict On
Option Explicit On
#End Region

#Region "Clase Declarations"
Public Class frmBase

    ''' <summary>
    ''' Snap points for font stepping: an 8.25 pt font jumps to 10 when maximized, and a 10 or 8.25
    ''' pt font falls back to 8.25 when restored.
    ''' </summary>
    Private Const _kvalorFuenteMin As Single = 8.25
    Private Const _kvalorFuenteMax As Single = 10

#End Region

#Region "Miembros de la clase"

#Region "Variables miembro"
    'Soporte para escala
    Private mClienteSizeMinimo As System.Drawing.Size
    Private mFactorDeEscalaY As Single
    Private mFactorDeEscalaX As Single

    '(Algunos) miembros de la clase con valores predeterminados 
    Private mEscalarFuentes As Boolean = True
    Private mEscalarControles As Boolean = True

    Private ctrl As System.Windows.Forms.Control
    ''' <summary>
    ''' Set after the maximized font pass and cleared after a normal-state pass, so repeated resizes
    ''' while maximized don't keep enlarging fonts.
    ''' </summary>
    Private _fuentesYaMaximizadas As Boolean = False
#End Region

#End Region

#Region "Propiedades de la clase"

    Public Property EscalarFuentes() As Boolean
        Get
            EscalarFuentes = mEscalarFuentes
        End Get
        Set(ByVal NewValue As Boolean)
            If Not mEscalarFuentes = NewValue Then
                mEscalarFuentes = NewValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Turning this off also forces EscalarFuentes off; turning it on leaves EscalarFuentes
    ''' unchanged.
    ''' </summary>
    Public Property EscalarControles() As Boolean
        Get
            EscalarControles = mEscalarControles
        End Get
        Set(ByVal newValue As Boolean)
            If Not mEscalarControles = newValue Then

                mEscalarControles = newValue

                'Si no se van a escalar los controles no está permitido escalar las fuentes
                If newValue = False Then
                    EscalarFuentes = newValue
                End If
            End If
        End Set
    End Property

#End Region

#Region "Métodos privados de la clase"

    ''' <summary>
    ''' Walks the control tree depth-first, giving each control a new font from
    ''' calcularFontSizeFuente with the same style; a nested child that shares its container's Font
    ''' object is not changed but is still recursed into.
    ''' </summary>
    Private Sub EscalarTipoDeFuente(ByVal ctrl As System.Windows.Forms.Control)
        For Each ctlHijo As System.Windows.Forms.Control In ctrl.Controls
            Dim newFuente As Font
            ' A nested child whose font is inherited from its container already picked up the new size.
            If ctrl Is Me OrElse Not ctlHijo.Font Is ctrl.Font Then
                newFuente = calcularFontSizeFuente(ctlHijo, ctlHijo.Font.Style)
                ctlHijo.Font = newFuente
            End If
            If (ctlHijo.HasChildren) Then
                EscalarTipoDeFuente(ctlHijo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a font one step up or down from the current size: maximized 9 pt gives 10 and 8.25
    ''' gives 10; normal 12 gives 11 and 10 gives 8.25. In any other window state it returns
    ''' Nothing.
    ''' </summary>
    Private Function calcularFontSizeFuente(ByVal _ctrl As System.Windows.Forms.Control, ByVal _fontStyle As System.Drawing.FontStyle) As Font

        Dim _fuente As Font = Nothing

        If Me.WindowState = FormWindowState.Maximized Then
            If _ctrl.Font.SizeInPoints = _kvalorFuenteMin Then
                _fuente = New System.Drawing.Font(_ctrl.Font.FontFamily, _kvalorFuenteMax, _fontStyle)
            Else
                _fuente = New System.Drawing.Font(_ctrl.Font.FontFamily, _ctrl.Font.SizeInPoints + 1, _fontStyle)
            End If

        ElseIf Me.WindowState = FormWindowState.Normal Then

            'Si el tamaño es 10 u 8.25 se deja en el mínimo. El tamaño de fuente mínimo es el 8.25

            If (_ctrl.Font.Size = _kvalorFuenteMax Or _ctrl.Font.Size = _kvalorFuenteMin) Then
                _fuente = New System.Drawing.Font(_ctrl.Font.FontFamily, _kvalorFuenteMin, _fontStyle)
            ElseIf _ctrl.Font.SizeInPoints > 1.0 Then
                _fuente = New System.Drawing.Font(_ctrl.Font.FontFamily, _ctrl.Font.SizeInPoints - 1, _fontStyle)
            Else
                _fuente = New System.Drawing.Font(_ctrl.Font.FontFamily, _ctrl.Font.SizeInPoints, _fontStyle)
            End If
        End If
        Return _fuente
    End Function

    ''' <summary>
    ''' Only non-docked controls placed directly on the frmBase are scaled; Control.Scale also
    ''' scales their children, so the recursion does not scale nested ones a second time.
    ''' </summary>
    Private Sub EscalarControl(ByVal ctrl As System.Windows.Forms.Control, ByVal x As Single, ByVal y As Single)
        For Each ctlHijo As System.Windows.Forms.Control In ctrl.Controls
            If TypeOf ctlHijo.Parent Is frmBase AndAlso ctlHijo.Dock = DockStyle.None Then
                ctlHijo.Scale(New SizeF(x, y))
            End If
            If ctlHijo.HasChildren Then EscalarControl(ctlHijo, x, y)
        Next
    End Sub

    Private Sub InicializarRESIZER()
        If Not (Me.DesignMode) Then
            ResizeRedraw = True
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for other form names, in design mode, or while the client area is smaller than
    ''' mClienteSizeMinimo in either dimension.
    ''' </summary>
    Public Sub AjustaTamanio()
        If Me.Name = "frmEntradaDatos" Then
            If Not DesignMode Then
                If ClientSize.Height < mClienteSizeMinimo.Height Or ClientSize.Width < mClienteSizeMinimo.Width Then Exit Sub

                ResizeRedraw = True
                SuspendLayout()

                If mEscalarControles Then
                    If DesignMode Then Exit Sub
                    If ClientSize.Width > 0 Then
                        Legalia2.Util.Utilidades.ObtenerFactoresEscala(Me, mFactorDeEscalaX, mFactorDeEscalaY)

                        ' A configured factor strictly between 0 and 2 replaces the computed one;
                        ' values outside that range leave the computed factor in place.
                        If MGeneral.Configuracion.FactorResolucionX > 0 And MGeneral.Configuracion.FactorResolucionX < 2 Then
                            mFactorDeEscalaX = MGeneral.Configuracion.FactorResolucionX
                        End If

                        If MGeneral.Configuracion.FactorResolucionY > 0 And MGeneral.Configuracion.FactorResolucionY < 2 Then
                            mFactorDeEscalaY = MGeneral.Configuracion.FactorResolucionY
                        End If

                        EscalarControl(Me, mFactorDeEscalaX, mFactorDeEscalaY)
                        If mEscalarFuentes Then
                            ' In Normal state fonts step down on every call; in Maximized they
                            ' step up only on the first call after leaving Normal.
                            If Me.WindowState = FormWindowState.Normal Then
                                EscalarTipoDeFuente(Me)
                                _fuentesYaMaximizadas = False
                            ElseIf Me.WindowState = FormWindowState.Maximized Then
                                If _fuentesYaMaximizadas = False Then EscalarTipoDeFuente(Me)
                                _fuentesYaMaximizadas = True
                            End If
                        End If
                    End If
                End If

                ResumeLayout()
                Update()
            End If
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        InicializarRESIZER()
    End Sub

#End Region

End Class
