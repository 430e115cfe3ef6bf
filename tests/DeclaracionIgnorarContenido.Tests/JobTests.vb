Imports Microsoft.Reporting.WinForms
Imports Xunit.Sdk
Imports MyProject = DeclaracionIgnorarContenido.My.MyProject

''' <summary>One test a job of shared/JOBS.md, each in a process of its own (see ProgramProcess).</summary>
Public Class JobTests
    ''' <summary>
    ''' The back report renders to one line with this text, so start, preview and print tests
    ''' compare all of its rendered lines against this single value.
    ''' </summary>
    Public Const BackTitle = "DECLARACIÓN DE IGNORAR CONTENIDO - DORSO"
    ' Where the front report shows Codigo1_1 and Codigo2_1: its textboxes follow the form's fields.
    Public Const Codigo1Line = 16
    Public Const Codigo2Line = 22

    <Fact>
    Public Sub Start_OpensMainWindowWithFieldsAndCaptionsAndRendersBothReports()
        ' InProgram finds this method's name on the stack: in the test runner it starts a child
        ' process for it and fails if that fails, and only in the child does it run the body, so
        ' each body below starts with fresh default forms.
        InProgram(
            Sub()
                Dim shown = False, title = "", fields = 0, captions As String() = Nothing, pictures = False
                Dim front As String() = Nothing, back As String() = Nothing
                ' The handler is declared before it is assigned so that it can remove itself; it
                ' then runs only once, at the first idle moment after the application framework
                ' has shown the startup form.
                Dim inspect As EventHandler = Nothing
                inspect = Sub()
                              RemoveHandler Application.Idle, inspect
                              Dim form = MyProject.Forms.frmDeclaracionIgnorarContenido
                              shown = form.Visible
                              title = form.Text
                              fields = form.Controls.OfType(Of TextBox)().Count()
                              captions = {form.lblVistaPrevia.Text, form.lblImprimir.Text}
                              pictures = form.pictVistaPrevia.Image IsNot Nothing AndAlso form.pictImprimir.Image IsNot Nothing
                              front = ReportLines(form.ReportViewer1)
                              back = ReportLines(form.ReportViewer2)
                              ' Closing the main form ends the message loop started below, so Run
                              ' returns and the asserts can run.
                              form.Close()
                          End Sub
                AddHandler Application.Idle, inspect
                ' Run blocks until the inspection closes the form; an empty list is expected,
                ' meaning that start-up opens no modal window or message box, so the OK answer
                ' should never be used.
                Dim messages = AnswerDialogs(DialogResult.OK, Sub() MyProject.Application.Run({}))

                Assert.Empty(messages)
                Assert.True(shown)
                Assert.Equal("Declaracion Ignorar Contenido", title)
                ' Only TextBox controls that are direct children of the form are counted, not
                ' those inside panels.
                Assert.Equal(23, fields)
                Assert.Equal({"Vista Previa", "Imprimir"}, captions)
                Assert.True(pictures)
                ' The front report is expected to have rendered all its textboxes already at
                ' start-up, while the back report renders only its title.
                Assert.Equal(31, front.Length)
                Assert.Equal({BackTitle}, back)
            End Sub)
    End Sub

    <Fact>
    Public Sub FieldFocus_ColoursFieldAndMirrorsCaptionAndTextInPanel()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ' TypeInto focuses txtNro and types real keys without moving the focus, so the
                ' field is still active when its colour and the mirror panel are checked.
                TypeInto(form.txtNro, "N123")

                Assert.Equal(Color.LightGreen, form.txtNro.BackColor)
                Assert.Equal(Color.White, form.txtAduana.BackColor)
                Assert.True(form.panelCampoSeleccionado.Visible)
                Assert.Equal("N°", form.lblCampoSeleccionado.Text)
                Assert.Equal("N123", form.txtCampoSeleccionado.Text)

                ' Moving the focus into the mirror field itself is expected to hide and clear the
                ' panel and turn txtNro white again.
                form.txtCampoSeleccionado.Focus()
                Settle()
                Assert.Equal(Color.White, form.txtNro.BackColor)
                Assert.False(form.panelCampoSeleccionado.Visible)
                Assert.Equal("", form.txtCampoSeleccionado.Text)
                Assert.Equal("", form.lblCampoSeleccionado.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Enter_MovesFocusToNextFieldInTabOrder()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ' Return goes through the X server like a real key; the test expects the same
                ' focus move that Tab would give from txtAduana.
                Press(form.txtAduana, "Return")

                Assert.Same(form.txtNro, form.ActiveControl)
            End Sub)
    End Sub

    <Fact>
    Public Sub Escape_EndsProgram()
        InProgram(
            Sub()
                Dim form = StartProgram()
                Press(form.txtMarcas, "Escape")
                ' If the program ends this process as expected, it exits during the sleep and the
                ' throw is never reached; if it is still alive after two seconds, the exception
                ' makes Main return 1 and the test fails.
                Threading.Thread.Sleep(2000)
                Throw New XunitException("Escape did not end the program.")
            End Sub)
    End Sub

    <Fact>
    Public Sub LeavingChangedField_SendsItsTextAndCodigoCharactersToFrontReport()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ' Each call leaves for another field, so each field's Leave runs after real keys
                ' changed its text; the last call leaves txtCodigo2 for txtAduana.
                TypeInto(form.txtAduana, "Aduana Uno", form.txtCodigo1)
                TypeInto(form.txtCodigo1, "AB1C2", form.txtCodigo2)
                TypeInto(form.txtCodigo2, "XY", form.txtAduana)

                Dim lines = ReportLines(Preview().ReportViewer1)
                Assert.Equal("Aduana Uno", lines(0))
                Assert.Equal({"A", "B", "1", "C", "2"}, lines.Skip(Codigo1Line).Take(5))
                Assert.Equal({"X", "Y", "", "", ""}, lines.Skip(Codigo2Line).Take(5))
            End Sub)
    End Sub

    <Fact>
    Public Sub VistaPreviaFrente_ShowsEnteredValuesAtPageWidthAndNewerValuesWhenOpenedAgain()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ' FillAllFields sets Text in code, without keys, so the preview has to take the
                ' values when it opens rather than from Leave events.
                FillAllFields(form)
                ClickOn(form.lblVistaPrevia)
                ' The preview is modal, so ClickOn returns only after the timer has answered
                ' Cancel; the list then holds the preview's title.
                Dim windows = AnswerDialogs(DialogResult.Cancel, Sub() ClickOn(form.btnVistaPreviaFrente))

                Assert.Equal({"Vista previa Declaracion Ignorar Contenido"}, windows)
                Assert.False(form.panelVistaPrevia.Visible)
                Assert.Equal(ZoomMode.PageWidth, Preview().ReportViewer1.ZoomMode)
                AssertShowsAllFields(form, Preview().ReportViewer1)

                form.txtAduana.Text = "Otra aduana"
                ClickOn(form.pictVistaPrevia)
                windows = AnswerDialogs(DialogResult.Cancel, Sub() ClickOn(form.btnVistaPreviaFrente))
                Assert.Single(windows)
                Assert.Equal("Otra aduana", ReportLines(Preview().ReportViewer1)(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub VistaPreviaDorso_ShowsBackReport()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ' Here the picture opens the panel rather than the caption, so the other way in is
                ' covered too.
                ClickOn(form.pictVistaPrevia)
                Dim windows = AnswerDialogs(DialogResult.Cancel, Sub() ClickOn(form.btnVistaPreviaDorso))

                Assert.Equal({"Vista Previa Declaracion Ignorar Contenido Dorso"}, windows)
                Assert.False(form.panelVistaPrevia.Visible)
                Assert.Equal({BackTitle}, ReportLines(PreviewDorso().ReportViewer1))
            End Sub)
    End Sub

    <Fact>
    Public Sub ImprimirFrente_RendersEveryFieldWithCodigoOnceAndOpensPrintDialog()
        InProgram(
            Sub()
                Dim form = StartProgram()
                FillAllFields(form)
                Dim renders = 0
                ' The handler is on the main form's own viewer, not the preview's; RefreshReport
                ' raises RenderingComplete once per render, so a count of 1 shows the front report
                ' is rendered exactly once for printing.
                AddHandler form.ReportViewer1.RenderingComplete, Sub() renders += 1
                ClickOn(form.lblImprimir)
                Dim windows = AnswerDialogs(DialogResult.Cancel, Sub() ClickOn(form.btnImprimirFrente))

                ' Cancel closes the print dialog before anything is printed, so this test needs no
                ' printer.
                Assert.Equal({"Print"}, windows)
                Assert.False(form.panelImprimir.Visible)
                Assert.Equal(1, renders)
                AssertShowsAllFields(form, form.ReportViewer1)
            End Sub)
    End Sub

    <Fact>
    Public Sub ImprimirDorso_RendersBackReportAndOpensPrintDialog()
        InProgram(
            Sub()
                Dim form = StartProgram()
                Dim renders = 0
                ' As for the front, one render of the main form's second viewer is expected before
                ' its print dialog.
                AddHandler form.ReportViewer2.RenderingComplete, Sub() renders += 1
                ClickOn(form.pictImprimir)
                Dim windows = AnswerDialogs(DialogResult.Cancel, Sub() ClickOn(form.btnImprimirDorso))

                Assert.Equal({"Print"}, windows)
                Assert.Equal(1, renders)
                Assert.Equal({BackTitle}, ReportLines(form.ReportViewer2))
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionPanels_ShowOneAtATimeAndCancelarHidesIt()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ClickOn(form.pictVistaPrevia)
                ' Each pair is {preview panel, print panel}; opening one option is expected to
                ' hide the other.
                Assert.Equal({True, False}, {form.panelVistaPrevia.Visible, form.panelImprimir.Visible})
                ClickOn(form.lblImprimir)
                Assert.Equal({False, True}, {form.panelVistaPrevia.Visible, form.panelImprimir.Visible})
                ClickOn(form.btnImprimirCancelar)
                Assert.False(form.panelImprimir.Visible)
                ClickOn(form.lblVistaPrevia)
                ClickOn(form.btnVistaPreviaCancelar)
                Assert.False(form.panelVistaPrevia.Visible)
                ClickOn(form.pictImprimir)
                Assert.Equal({False, True}, {form.panelVistaPrevia.Visible, form.panelImprimir.Visible})
            End Sub)
    End Sub

    <Fact>
    Public Sub Hover_ColoursOptionPictureAndCaptionTogether()
        InProgram(
            Sub()
                Dim form = StartProgram()
                ' The first option is entered through its picture and the second through its
                ' caption, so hovering over either control of a pair is checked.
                For Each [option] In {({form.pictVistaPrevia, form.lblVistaPrevia}), ({form.lblImprimir, form.pictImprimir})}
                    PointAt([option](0))
                    Assert.Equal({Color.LightGreen, Color.LightGreen}, [option].Select(Function(c) c.BackColor))
                    ' Moving the pointer onto PictureBox1 leaves the option, which should turn
                    ' both of its controls back to LightSteelBlue.
                    PointAt(form.PictureBox1)
                    Assert.Equal({Color.LightSteelBlue, Color.LightSteelBlue}, [option].Select(Function(c) c.BackColor))
                Next
            End Sub)
    End Sub

    ''' <summary>Fills every field: the CODIGO fields with five characters and with two, the others with their Tag and " valor".</summary>
    Public Shared Sub FillAllFields(form As frmDeclaracionIgnorarContenido)
        For Each field In form.Controls.OfType(Of TextBox)()
            ' Tag is joined with &, so a field whose Tag is Nothing gets only " valor"; this loop
            ' also fills the CODIGO fields, which the next two lines overwrite.
            field.Text = field.Tag & " valor"
        Next
        form.txtCodigo1.Text = "AB1C2"
        form.txtCodigo2.Text = "XY"
    End Sub

    Private Shared Sub AssertShowsAllFields(form As frmDeclaracionIgnorarContenido, viewer As ReportViewer)
        Dim lines = ReportLines(viewer)
        ' CODIGO fields are skipped because the report splits them into one character per line, so
        ' their whole text never appears as a line; they are checked by position below.
        For Each field In form.Controls.OfType(Of TextBox)().Where(Function(f) Not f.Name.StartsWith("txtCodigo"))
            ' Contains needs the text only on some line, not at a given position.
            Assert.Contains(field.Text, lines)
        Next
        Assert.Equal({"A", "B", "1", "C", "2"}, lines.Skip(Codigo1Line).Take(5))
        Assert.Equal({"X", "Y", "", "", ""}, lines.Skip(Codigo2Line).Take(5))
    End Sub

    Private Shared Sub PointAt(control As Control)
        ' Integer division gives the centre; the real pointer is moved so that the window system
        ' produces genuine enter and leave events, and Settle lets them arrive before the caller
        ' checks colours.
        Cursor.Position = control.PointToScreen(New Point(control.Width \ 2, control.Height \ 2))
        Settle()
    End Sub
End Class
