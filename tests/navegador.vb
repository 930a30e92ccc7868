Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Opens a page of the running site and posts its form back as a browser does.
Public Class navegador
    Private ReadOnly a_cli As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Private ReadOnly a_str_url As String
    Public a_str_html As String

    Public Sub New(ByVal p_str_pagina As String)
        a_str_url = If(Environment.GetEnvironmentVariable("SAMM_URL"), "http://127.0.0.1:8088") & "/" & p_str_pagina
        a_str_html = a_cli.GetStringAsync(a_str_url).Result
    End Sub

    ' Posts the form's fields changed by p_strV_campos: "name=value" sets one, "name" takes it away.
    Public Sub s_enviar(ByVal ParamArray p_strV_campos() As String)
        Dim dic_campos As New Dictionary(Of String, String)
        For Each mat As Match In Regex.Matches(a_str_html, "<input [^>]*>")
            Dim str_tipo As String = f_str_atributo(mat.Value, "type")
            If str_tipo = "hidden" OrElse str_tipo = "text" OrElse (str_tipo = "checkbox" OrElse str_tipo = "radio") AndAlso mat.Value.Contains("checked=") Then
                dic_campos(f_str_atributo(mat.Value, "name")) = If(f_str_atributo(mat.Value, "value"), "on")
            End If
        Next
        For Each mat As Match In Regex.Matches(a_str_html, "<select name=""([^""]+)"".*?<option selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline)
            dic_campos(mat.Groups(1).Value) = mat.Groups(2).Value
        Next
        For Each str_campo As String In p_strV_campos
            Dim int_igual As Integer = str_campo.IndexOf("=")
            If int_igual < 0 Then dic_campos.Remove(str_campo) Else dic_campos(str_campo.Substring(0, int_igual)) = str_campo.Substring(int_igual + 1)
        Next
        a_str_html = a_cli.PostAsync(a_str_url, New FormUrlEncodedContent(dic_campos)).Result.Content.ReadAsStringAsync().Result
    End Sub

    ' Clicks an image button, with the form's fields changed as in s_enviar.
    Public Sub s_pulsar(ByVal p_str_boton As String, ByVal ParamArray p_strV_campos() As String)
        s_enviar(p_strV_campos.Concat({p_str_boton & ".x=3", p_str_boton & ".y=3"}).ToArray())
    End Sub

    Private Shared Function f_str_atributo(ByVal p_str_etiqueta As String, ByVal p_str_nombre As String) As String
        Dim mat As Match = Regex.Match(p_str_etiqueta, " " & p_str_nombre & "=""([^""]*)""")
        Return If(mat.Success, WebUtility.HtmlDecode(mat.Groups(1).Value), Nothing)
    End Function

    ' The tree node's check box of a failure ("" when the failure is not listed).
    Public Function f_str_falla(ByVal p_int_falla As Integer) As String
        Return Regex.Match(a_str_html, "<input name=""\w+"" type=""checkbox""[^>]*/><a [^>]*equ_falla\.aspx\?id=" & p_int_falla & """").Value
    End Function

    ' The name of the tree node's check box of a failure.
    Public Function f_str_nombre(ByVal p_int_falla As Integer) As String
        Return Regex.Match(f_str_falla(p_int_falla), "name=""(\w+)""").Groups(1).Value
    End Function

    ' The name of the grid row's check box of a schedule ("" when the schedule is not listed).
    Public Function f_str_fila(ByVal p_int_programacion As Integer) As String
        Return Regex.Match(a_str_html, "name=""([^""]+)"" /><span id=""\w+_lblId"">" & p_int_programacion & "<").Groups(1).Value
    End Function

    Public Shared Function f_obj_consultar(ByVal p_str_sql As String) As Object
        Using cnn As New Npgsql.NpgsqlConnection("Host=127.0.0.1;Database=samm;Username=samm;Password=samm")
            cnn.Open()
            Return New Npgsql.NpgsqlCommand(p_str_sql, cnn).ExecuteScalar()
        End Using
    End Function
End Class
