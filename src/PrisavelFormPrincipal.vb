Imports OpenQA.Selenium
Imports OpenQA.Selenium.Firefox

Imports OpenQA.Selenium.Chrome

Imports System.Security.Cryptography
Imports VNiR3ELFaNQZly0Ftj

Partial Public Class PrisavelFormPrincipal
    Inherits System.Windows.Forms.Form

    Public Apps As System.Windows.Forms.ListView
    Public AppCategoriasBlackList As New List(Of String)
    Public AppSoftwaresBlackList As New List(Of String)

    Private Sub PrisavelFormPrincipal_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' A failing CarregarApps leaves Apps empty and the software list is still loaded.
        On Error Resume Next
        CarregarApps()
        CarregarSoftwares()
    End Sub

    Public Function RequestJson(ByVal url As String) As String
        Using client As New System.Net.WebClient()
            client.Encoding = System.Text.Encoding.UTF8
            Return client.DownloadString(url)
        End Using
    End Function

    Public Function ClientKey() As String
        Using hash As MD5 = MD5.Create()
            Return BitConverter.ToString(hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Environment.MachineName))).Replace("-", "")
        End Using
    End Function


    ''' <summary>
    ''' The list is cleared first, so it ends up empty if the request or the parse below throws.
    ''' </summary>
    Public Sub CarregarApps()
        Apps.Items.Clear()
        Dim url As String = String.Format(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(337938), Me.ClientKey())
        Dim llista As String = Me.RequestJson(url)
        Dim resposta As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(llista)
        ' Only errors from here on are skipped, so a failing row or field is passed over and the
        ' loop goes on.
        On Error Resume Next
        For c As Integer = 0 To resposta(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338044)).Count() - 1
            ' The first field is the item text; the next three fill the columns in order.
            Dim element As ListViewItem = Apps.Items.Add(CStr(resposta(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338044))(c)(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338066))))
            element.SubItems.Add(CStr(resposta(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338044))(c)(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(142344))))
            element.SubItems.Add(CStr(resposta(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338044))(c)(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338080))))
            element.SubItems.Add(CStr(resposta(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338044))(c)(x5dhf48bHdW4xoD6NM.PsaptaNEXGB(338108))))
        Next c
    End Sub
End Class
