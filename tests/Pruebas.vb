Imports DevExpress.XtraEditors

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program's start-up, a user's answers to its message boxes, and the
''' wait for the window to catch up.
''' </summary>
Module Pruebas
    Public Mensajes As New List(Of String)
    Public Respuesta As DialogResult

    ''' <summary>Answers every message box of the program with r, keeping its text in Mensajes.</summary>
    Sub Responde(r As DialogResult)
        Mensajes.Clear()
        Respuesta = r
        XtraMessageBox.AnswerForTests = Function(Texto, Titulo, Botones)
                                            Mensajes.Add(Texto)
                                            Return Respuesta
                                        End Function
    End Sub

    Sub Espera()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Private Class Arranque
        Inherits Global.CTWSyncDim.My.MyApplication
        Function Ventana() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    ''' <summary>The program's start-up: the window it creates, shown.</summary>
    Function Inicia() As Form
        Responde(DialogResult.Yes)
        Dim Ventana As Form = New Arranque().Ventana()
        Ventana.Show()
        Espera()
        Return Ventana
    End Function

    Sub Cierra(Ventana As Form)
        Responde(DialogResult.Yes)
        Ventana.Close()
        Espera()
    End Sub

    ''' <summary>A query of the tests' own on the program's connection, with parameters @p0, @p1...</summary>
    Function Consulta_SQL(Texto As String, ParamArray Valores() As Object) As Object
        Using Cmd As New SqlClient.SqlCommand(Texto, CnnSQL)
            For i As Integer = 0 To Valores.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Valores(i))
            Next
            Return Cmd.ExecuteScalar()
        End Using
    End Function

    Function Formas() As Global.CTWSyncDim.My.MyProject.MyForms
        Return Global.CTWSyncDim.My.MyProject.Forms
    End Function
End Module
