' Lets the user fill in a declaration form and sends each field to local RDLC reports for printing
' or on-screen preview, with separate front and back report files. Text boxes sit directly on the
' form; each one's Tag names the report parameter it feeds, except txtCodigo1 and txtCodigo2,
' which are split into five single-character parameters each. Field edits flow from focus loss
' through ActualizarCampo into the preview form's viewer. Printing pushes every field into the
' embedded ReportViewer1 instead. It then waits for RenderingComplete before opening the print
' dialog. The ValorAnterior snapshot links each focus gain to the next focus loss.
Imports System.IO
Imports Microsoft.Reporting.WinForms

Public Class frmDeclaracionIgnorarContenido

#Region "Variables"
    ''' <summary>
    ''' Holds the text a box had when it gained focus, so txt_LostFocus can tell whether the user
    ''' actually changed anything; it is overwritten on every focus gain.
    ''' </summary>
    Dim c_ValorAnterior As String
#End Region

#Region "Propiedades"
    Public Property ValorAnterior() As String
        Get
            Return c_ValorAnterior
        End Get
        Set(v As String)
            c_ValorAnterior = v
        End Set
    End Property
#End Region

#Region "Carga del Formulario"
    ''' <summary>
    ''' Only direct children of the form are enumerated, so a text box placed inside a panel gets
    ''' none of these handlers and never reaches the report through focus changes.
    ''' </summary>
    Private Sub frmDeclaracionIgnorarContenido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Asignar manejadores de eventos a todos los TextBox del formulario
            For Each ctrl As Control In Me.Controls
                ' Text boxes get focus tracking and Enter/Escape handling; every other control
                ' only gets the Escape handler.
                If TypeOf ctrl Is TextBox Then
                    AddHandler ctrl.GotFocus, AddressOf txt_GotFocus
                    AddHandler ctrl.LostFocus, AddressOf txt_LostFocus
                    AddHandler ctrl.KeyUp, AddressOf txt_KeyUp
                Else
                    AddHandler ctrl.KeyUp, AddressOf control_KeyUp
                End If
            Next

            'Actualizar informacion
            txtAduana.Focus()

            ' This first render happens before any RenderingComplete handler is attached, so it
            ' never opens a print dialog; errors from either viewer land in the message box
            ' instead of aborting the form.
            ReportViewer1.RefreshReport()
            ReportViewer2.RefreshReport()
        Catch ex As Exception
            MsgBox("Error faltan componentes: " + ex.Message)
        End Try
        
    End Sub
#End Region

#Region "Actualizar Reporte"
    ''' <summary>
    ''' Sets one named report parameter. With DirectPrint the value goes to the embedded
    ''' ReportViewer1 without a refresh, leaving the single refresh to Imprimir. Otherwise it goes
    ''' to the preview form's viewer, which is refreshed immediately.
    ''' </summary>
    Private Sub ActualizarCampo(NombreParametro As String, Valor As String, Optional ByVal DirectPrint As Boolean = False)
        If DirectPrint Then
            With ReportViewer1.LocalReport
                ' The report file is assigned only while the path is still empty, so the first
                ' call fixes the definition and later calls just set parameters on it.
                If String.IsNullOrEmpty(.ReportPath) Then
                    .ReportPath = Path.Combine(Application.StartupPath, "DeclaracionIgnorarContenido.rdlc")
                End If
            End With

            'Crear un nuevo parametro
            Dim p As New ReportParameter()
            p.Name = NombreParametro
            ' Each call carries exactly one value for one parameter, so callers send fields one at
            ' a time, and the CODIGO boxes need one call per character.
            p.Values.Add(Valor)

            'Enviar los parametros al reportViewer
            ReportViewer1.LocalReport.SetParameters(New ReportParameter() {p})
        Else
            With frmVistaPreviaDeclaracionIgnorarContenido.ReportViewer1.LocalReport
                If String.IsNullOrEmpty(.ReportPath) Then
                    .ReportPath = Path.Combine(Application.StartupPath, "DeclaracionIgnorarContenido.rdlc")
                End If
            End With

            'Crear un nuevo parametro
            Dim p As New ReportParameter()
            p.Name = NombreParametro
            p.Values.Add(Valor)

            'Enviar los parametros al reportViewer
            frmVistaPreviaDeclaracionIgnorarContenido.ReportViewer1.LocalReport.SetParameters(New ReportParameter() {p})
            ' Refreshing here means every field edit re-renders the preview report, so a loop over
            ' many fields renders once per field.
            frmVistaPreviaDeclaracionIgnorarContenido.ReportViewer1.RefreshReport()
        End If

    End Sub
    ''' <summary>
    ''' Same as the non-DirectPrint branch of ActualizarCampo; VistaPrevia uses it to load every
    ''' field into the preview form before showing it.
    ''' </summary>
    Private Sub ActualizarCampoVistaPrevia(NombreParametro As String, Valor As String)
        With frmVistaPreviaDeclaracionIgnorarContenido.ReportViewer1.LocalReport
            If String.IsNullOrEmpty(.ReportPath) Then
                .ReportPath = Path.Combine(Application.StartupPath, "DeclaracionIgnorarContenido.rdlc")
            End If
        End With

        'Crear un nuevo parametro
        Dim p As New ReportParameter()
        p.Name = NombreParametro
        p.Values.Add(Valor)

        'Enviar los parametros al reportViewer
        frmVistaPreviaDeclaracionIgnorarContenido.ReportViewer1.LocalReport.SetParameters(New ReportParameter() {p})
        frmVistaPreviaDeclaracionIgnorarContenido.ReportViewer1.RefreshReport()
    End Sub
#End Region


#Region "Eventos de los TextBox"
    ''' <summary>
    ''' Highlights the active box, snapshots its text for the change check on focus loss, and
    ''' mirrors it into the selected-field panel.
    ''' </summary>
    Private Sub txt_GotFocus(sender As Object, e As EventArgs)
        Dim textBox As TextBox = DirectCast(sender, TextBox)
        textBox.BackColor = Color.LightGreen
        ValorAnterior = textBox.Text

        'Mostrar el mensaje seleccionado
        panelCampoSeleccionado.Visible = True
        txtCampoSeleccionado.Text = textBox.Text
        ' The box's AccessibleDescription serves as the caption shown above the mirrored text.
        lblCampoSeleccionado.Text = textBox.AccessibleDescription

    End Sub

    ''' <summary>
    ''' Fires after the user leaves a box (including via Enter, which sends Tab); the report is
    ''' touched only when the text differs from the snapshot.
    ''' </summary>
    Private Sub txt_LostFocus(sender As Object, e As EventArgs)
        Dim textBox As TextBox = DirectCast(sender, TextBox)
        textBox.BackColor = Color.White

        ' Plain string comparison, so retyping the same text produces no report update.
        If Not ValorAnterior = textBox.Text Then
            Dim txt As String = textBox.Text

            ' The code is spread over five single-character parameters. All five are blanked first
            ' so a shorter new value clears stale trailing characters. For example, "12345" edited
            ' to "AB" gives Codigo1_1="A", Codigo1_2="B", and Codigo1_3 through Codigo1_5 empty; a
            ' sixth or later character is ignored.
            If textBox.Name = "txtCodigo1" Then
                ActualizarCampo("Codigo1_1", "")
                ActualizarCampo("Codigo1_2", "")
                ActualizarCampo("Codigo1_3", "")
                ActualizarCampo("Codigo1_4", "")
                ActualizarCampo("Codigo1_5", "")

                ' Each length guard keeps Substring from running past the end of a shorter entry.
                If txt.Length > 0 Then ActualizarCampo("Codigo1_1", txt.Substring(0, 1))
                If txt.Length > 1 Then ActualizarCampo("Codigo1_2", txt.Substring(1, 1))
                If txt.Length > 2 Then ActualizarCampo("Codigo1_3", txt.Substring(2, 1))
                If txt.Length > 3 Then ActualizarCampo("Codigo1_4", txt.Substring(3, 1))
                If txt.Length > 4 Then ActualizarCampo("Codigo1_5", txt.Substring(4, 1))
            ElseIf textBox.Name = "txtCodigo2" Then
                ActualizarCampo("Codigo2_1", "")
                ActualizarCampo("Codigo2_2", "")
                ActualizarCampo("Codigo2_3", "")
                ActualizarCampo("Codigo2_4", "")
                ActualizarCampo("Codigo2_5", "")

                If txt.Length > 0 Then ActualizarCampo("Codigo2_1", txt.Substring(0, 1))
                If txt.Length > 1 Then ActualizarCampo("Codigo2_2", txt.Substring(1, 1))
                If txt.Length > 2 Then ActualizarCampo("Codigo2_3", txt.Substring(2, 1))
                If txt.Length > 3 Then ActualizarCampo("Codigo2_4", txt.Substring(3, 1))
                If txt.Length > 4 Then ActualizarCampo("Codigo2_5", txt.Substring(4, 1))
            Else
                ' For ordinary boxes the Tag is used as the report parameter name, so a box whose
                ' Tag does not match a parameter in the RDLC cannot be updated.
                ActualizarCampo(textBox.Tag, txt)
            End If
        End If

        ' The selected-field panel is hidden whether or not the value changed.
        panelCampoSeleccionado.Visible = False
        txtCampoSeleccionado.Text = ""
        lblCampoSeleccionado.Text = ""

    End Sub

    ''' <summary>
    ''' Pushes only the currently focused text box to the preview report, using its Tag as the
    ''' parameter name and without the CODIGO splitting.
    ''' </summary>
    Private Sub ActualizarCampos()
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is TextBox Then
                If ctrl.Focused Then
                    ActualizarCampo(ctrl.Tag, ctrl.Text)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sends every direct-child TextBox to a report. With DirectPrint, every field, the CODIGO
    ''' characters included, goes to ReportViewer1 and Imprimir refreshes it once afterwards.
    ''' </summary>
    Private Sub ActualizarCamposImprimir(Optional ByVal DirectPrint As Boolean = False)
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is TextBox Then
                ' Same five-character split and blanking as txt_LostFocus, but here it is applied
                ' to every CODIGO box regardless of whether it changed.
                If ctrl.Name = "txtCodigo1" Then
                    ActualizarCampo("Codigo1_1", "", DirectPrint)
                    ActualizarCampo("Codigo1_2", "", DirectPrint)
                    ActualizarCampo("Codigo1_3", "", DirectPrint)
                    ActualizarCampo("Codigo1_4", "", DirectPrint)
                    ActualizarCampo("Codigo1_5", "", DirectPrint)

                    If ctrl.Text.Length > 0 Then ActualizarCampo("Codigo1_1", ctrl.Text.Substring(0, 1), DirectPrint)
                    If ctrl.Text.Length > 1 Then ActualizarCampo("Codigo1_2", ctrl.Text.Substring(1, 1), DirectPrint)
                    If ctrl.Text.Length > 2 Then ActualizarCampo("Codigo1_3", ctrl.Text.Substring(2, 1), DirectPrint)
                    If ctrl.Text.Length > 3 Then ActualizarCampo("Codigo1_4", ctrl.Text.Substring(3, 1), DirectPrint)
                    If ctrl.Text.Length > 4 Then ActualizarCampo("Codigo1_5", ctrl.Text.Substring(4, 1), DirectPrint)
                ElseIf ctrl.Name = "txtCodigo2" Then
                    ActualizarCampo("Codigo2_1", "", DirectPrint)
                    ActualizarCampo("Codigo2_2", "", DirectPrint)
                    ActualizarCampo("Codigo2_3", "", DirectPrint)
                    ActualizarCampo("Codigo2_4", "", DirectPrint)
                    ActualizarCampo("Codigo2_5", "", DirectPrint)

                    If ctrl.Text.Length > 0 Then ActualizarCampo("Codigo2_1", ctrl.Text.Substring(0, 1), DirectPrint)
                    If ctrl.Text.Length > 1 Then ActualizarCampo("Codigo2_2", ctrl.Text.Substring(1, 1), DirectPrint)
                    If ctrl.Text.Length > 2 Then ActualizarCampo("Codigo2_3", ctrl.Text.Substring(2, 1), DirectPrint)
                    If ctrl.Text.Length > 3 Then ActualizarCampo("Codigo2_4", ctrl.Text.Substring(3, 1), DirectPrint)
                    If ctrl.Text.Length > 4 Then ActualizarCampo("Codigo2_5", ctrl.Text.Substring(4, 1), DirectPrint)
                Else
                    ActualizarCampo(ctrl.Tag, ctrl.Text, DirectPrint)
                End If

            End If
        Next
    End Sub
#End Region

#Region "Eventos de los TextBox"

    ''' <summary>
    ''' Enter is turned into a Tab keystroke so focus moves to the next control in tab order, which
    ''' fires txt_LostFocus and commits the value. Escape ends the whole application immediately,
    ''' not just this form.
    ''' </summary>
    Private Sub txt_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send(vbTab)
        ElseIf e.KeyCode = Keys.Escape Then
            End
        End If

        'Actualizar el campo seleccionado
        txtCampoSeleccionado.Text = sender.text

    End Sub

    ''' <summary>
    ''' Gives non-text controls the same Escape-ends-application behavior as the text boxes.
    ''' </summary>
    Private Sub control_KeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            End
        End If
    End Sub
#End Region

#Region "Imprimir"
    ''' <summary>
    ''' The picture and its label both open the print choice panel rather than printing directly.
    ''' </summary>
    Private Sub pictImprimir_Click(sender As Object, e As EventArgs) Handles pictImprimir.Click
        ImprimirOpcion()
    End Sub

    Private Sub lblImprimir_Click(sender As Object, e As EventArgs) Handles lblImprimir.Click
        ImprimirOpcion()
    End Sub

    'Este evento se activar la primera vez que se renderice el reporte
    Private Sub ReportRenderingComplete(ByVal sender As Object, _
                                        ByVal e As RenderingCompleteEventArgs)
        ' The handler detaches itself first, so only the render started by Imprimir opens the
        ' dialog; later refreshes, such as from Load, do not.
        RemoveHandler ReportViewer1.RenderingComplete, AddressOf ReportRenderingComplete

        'Llamar el dialogo de impresion
        Try
            ' PrintDialog is called only after rendering completes, since it prints what the
            ' viewer has rendered.
            ReportViewer1.PrintDialog()
        Catch ex As Exception
            MessageBox.Show("Error al mostrar el diálogo de impresión: " & _
                            ex.Message)
        End Try
    End Sub

    'Este evento se activar la primera vez que se renderice el reporte
    Private Sub Report2RenderingComplete(ByVal sender As Object, _
                                        ByVal e As RenderingCompleteEventArgs)
        ' Same self-detaching pattern as ReportRenderingComplete, for the back-side viewer.
        RemoveHandler ReportViewer2.RenderingComplete, AddressOf Report2RenderingComplete

        'Llamar el dialogo de impresion
        Try
            ReportViewer2.PrintDialog()
        Catch ex As Exception
            MessageBox.Show("Error al mostrar el diálogo de impresión: " & _
                            ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: parameters are loaded into ReportViewer1 without refreshing, then the
    ''' completion handler is attached, and only then is the single refresh started.
    ''' </summary>
    Private Sub Imprimir()
        'Actualizar la informacion del reporte
        ActualizarCamposImprimir(True)

        ' Attaching before RefreshReport ensures the completion of this render is observed;
        ' attaching after could miss a fast render.
        AddHandler ReportViewer1.RenderingComplete, AddressOf ReportRenderingComplete
        ReportViewer1.RefreshReport()
    End Sub

#End Region

#Region "Vista Previa"
    ''' <summary>
    ''' Loads every direct-child field into the preview form's viewer, refreshing it after each
    ''' parameter, and then shows the preview.
    ''' </summary>
    Private Sub VistaPrevia()
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is TextBox Then
                If ctrl.Name = "txtCodigo1" Then
                    ActualizarCampoVistaPrevia("Codigo1_1", "")
                    ActualizarCampoVistaPrevia("Codigo1_2", "")
                    ActualizarCampoVistaPrevia("Codigo1_3", "")
                    ActualizarCampoVistaPrevia("Codigo1_4", "")
                    ActualizarCampoVistaPrevia("Codigo1_5", "")

                    If ctrl.Text.Length > 0 Then ActualizarCampoVistaPrevia("Codigo1_1", ctrl.Text.Substring(0, 1))
                    If ctrl.Text.Length > 1 Then ActualizarCampoVistaPrevia("Codigo1_2", ctrl.Text.Substring(1, 1))
                    If ctrl.Text.Length > 2 Then ActualizarCampoVistaPrevia("Codigo1_3", ctrl.Text.Substring(2, 1))
                    If ctrl.Text.Length > 3 Then ActualizarCampoVistaPrevia("Codigo1_4", ctrl.Text.Substring(3, 1))
                    If ctrl.Text.Length > 4 Then ActualizarCampoVistaPrevia("Codigo1_5", ctrl.Text.Substring(4, 1))
                ElseIf ctrl.Name = "txtCodigo2" Then
                    ActualizarCampoVistaPrevia("Codigo2_1", "")
                    ActualizarCampoVistaPrevia("Codigo2_2", "")
                    ActualizarCampoVistaPrevia("Codigo2_3", "")
                    ActualizarCampoVistaPrevia("Codigo2_4", "")
                    ActualizarCampoVistaPrevia("Codigo2_5", "")

                    If ctrl.Text.Length > 0 Then ActualizarCampoVistaPrevia("Codigo2_1", ctrl.Text.Substring(0, 1))
                    If ctrl.Text.Length > 1 Then ActualizarCampoVistaPrevia("Codigo2_2", ctrl.Text.Substring(1, 1))
                    If ctrl.Text.Length > 2 Then ActualizarCampoVistaPrevia("Codigo2_3", ctrl.Text.Substring(2, 1))
                    If ctrl.Text.Length > 3 Then ActualizarCampoVistaPrevia("Codigo2_4", ctrl.Text.Substring(3, 1))
                    If ctrl.Text.Length > 4 Then ActualizarCampoVistaPrevia("Codigo2_5", ctrl.Text.Substring(4, 1))
                Else
                    ActualizarCampoVistaPrevia(ctrl.Tag, ctrl.Text)
                End If

            End If
        Next
        ' ShowDialog blocks until the preview window is closed.
        frmVistaPreviaDeclaracionIgnorarContenido.ShowDialog()
    End Sub

    ''' <summary>
    ''' The preview and print panels are shown mutually exclusively, so choosing one option hides
    ''' the other's front/back buttons.
    ''' </summary>
    Private Sub VistaPreviaOpcion()
        panelVistaPrevia.Visible = True
        panelImprimir.Visible = False
    End Sub

    Private Sub ImprimirOpcion()
        panelVistaPrevia.Visible = False
        panelImprimir.Visible = True
    End Sub

    Private Sub pictVistaPrevia_Click(sender As Object, e As EventArgs) Handles pictVistaPrevia.Click
        VistaPreviaOpcion()
    End Sub

    Private Sub lblVistaPrevia_Click(sender As Object, e As EventArgs) Handles lblVistaPrevia.Click
        VistaPreviaOpcion()
    End Sub

    ''' <summary>
    ''' The label and picture are colored together on hover and leave, so the pair looks and reacts
    ''' like one button.
    ''' </summary>
    Private Sub pictVistaPrevia_MouseLeave(sender As Object, e As EventArgs) Handles pictVistaPrevia.MouseLeave
        lblVistaPrevia.BackColor = Color.LightSteelBlue
        pictVistaPrevia.BackColor = Color.LightSteelBlue
    End Sub

    Private Sub pictVistaPrevia_MouseMove(sender As Object, e As Windows.Forms.MouseEventArgs) Handles pictVistaPrevia.MouseMove
        lblVistaPrevia.BackColor = Color.LightGreen
        pictVistaPrevia.BackColor = Color.LightGreen
    End Sub

    Private Sub lblVistaPrevia_MouseLeave(sender As Object, e As EventArgs) Handles lblVistaPrevia.MouseLeave
        lblVistaPrevia.BackColor = Color.LightSteelBlue
        pictVistaPrevia.BackColor = Color.LightSteelBlue
    End Sub

    Private Sub lblVistaPrevia_MouseMove(sender As Object, e As Windows.Forms.MouseEventArgs) Handles lblVistaPrevia.MouseMove
        lblVistaPrevia.BackColor = Color.LightGreen
        pictVistaPrevia.BackColor = Color.LightGreen
    End Sub

    Private Sub pictImprimir_MouseLeave(sender As Object, e As EventArgs) Handles pictImprimir.MouseLeave
        lblImprimir.BackColor = Color.LightSteelBlue
        pictImprimir.BackColor = Color.LightSteelBlue
    End Sub

    Private Sub pictImprimir_MouseMove(sender As Object, e As Windows.Forms.MouseEventArgs) Handles pictImprimir.MouseMove
        lblImprimir.BackColor = Color.LightGreen
        pictImprimir.BackColor = Color.LightGreen
    End Sub

    Private Sub lblImprimir_MouseLeave(sender As Object, e As EventArgs) Handles lblImprimir.MouseLeave
        lblImprimir.BackColor = Color.LightSteelBlue
        pictImprimir.BackColor = Color.LightSteelBlue
    End Sub

    Private Sub lblImprimir_MouseMove(sender As Object, e As Windows.Forms.MouseEventArgs) Handles lblImprimir.MouseMove
        lblImprimir.BackColor = Color.LightGreen
        pictImprimir.BackColor = Color.LightGreen
    End Sub


    'Eventos botones
    Private Sub btnImprimirFrente_Click(sender As Object, e As EventArgs) Handles btnImprimirFrente.Click
        ' The choice panel is hidden before printing starts, so it does not stay open behind the
        ' print dialog.
        panelImprimir.Visible = False
        Imprimir()
    End Sub

    ''' <summary>
    ''' Prints the back side. No field parameters are sent; only the back report file is assigned
    ''' when empty and rendered.
    ''' </summary>
    Private Sub btnImprimirDorso_Click(sender As Object, e As EventArgs) Handles btnImprimirDorso.Click
        panelImprimir.Visible = False

        'Actualizar la informacion del reporte
        With ReportViewer2.LocalReport
            If String.IsNullOrEmpty(.ReportPath) Then
                .ReportPath = Path.Combine(Application.StartupPath, "DeclaracionIgnorarContenidoDorso.rdlc")
            End If
        End With

        ' Attached before the refresh so Report2RenderingComplete opens the print dialog once this
        ' render finishes.
        AddHandler ReportViewer2.RenderingComplete, AddressOf Report2RenderingComplete
        ReportViewer2.RefreshReport()
    End Sub

    Private Sub btnVistaPreviaFrente_Click(sender As Object, e As EventArgs) Handles btnVistaPreviaFrente.Click
        panelVistaPrevia.Visible = False
        VistaPrevia()
    End Sub

    ''' <summary>
    ''' Previews the back side in its own form; like the printed back, it receives no field values
    ''' from this form.
    ''' </summary>
    Private Sub btnVistaPreviaDorso_Click(sender As Object, e As EventArgs) Handles btnVistaPreviaDorso.Click
        panelVistaPrevia.Visible = False

        'Actualizar la informacion del reporte
        With frmVistaPreviaDeclaracionIgnorarContenidoDorso.ReportViewer1.LocalReport
            If String.IsNullOrEmpty(.ReportPath) Then
                .ReportPath = Path.Combine(Application.StartupPath, "DeclaracionIgnorarContenidoDorso.rdlc")
            End If
        End With

        ' The back preview is refreshed before being shown so the dialog opens with the report
        ' already rendering.
        frmVistaPreviaDeclaracionIgnorarContenidoDorso.ReportViewer1.RefreshReport()
        frmVistaPreviaDeclaracionIgnorarContenidoDorso.ShowDialog()
    End Sub

    ''' <summary>
    ''' Cancel only hides the choice panel; no report state is changed.
    ''' </summary>
    Private Sub btnImprimirCancelar_Click(sender As Object, e As EventArgs) Handles btnImprimirCancelar.Click
        panelImprimir.Visible = False
    End Sub

    Private Sub btnVistaPreviaCancelar_Click(sender As Object, e As EventArgs) Handles btnVistaPreviaCancelar.Click
        panelVistaPrevia.Visible = False
    End Sub
#End Region

    Private Sub txtAduana_TextChanged(sender As Object, e As EventArgs) Handles txtAduana.TextChanged

    End Sub
End Class
