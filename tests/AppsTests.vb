''' <summary>
''' Checks how Apps is filled from the JSON answer at the path Resposta, and how its rows filter
''' ListaDeSoftwares. The first test writes that answer before the form is shown. The second deletes
''' it. Finally removes the file, so that the answer-free test and the other class never see it.
''' </summary>
Public Class AppsTests
    ' With the string table's stand-in, the server's address is "337938", a file of the current
    ' folder, and the JSON names are the ids.
    Private Const Resposta As String = "337938"

    <Fact>
    Public Sub AppsAreLoadedAndBlackboxPackagesLeaveTheSoftwares()
        ' Two of the three packages are marked BLACKBOX. Only apk.android is marked LIVRE, so it
        ' alone should stay among the softwares.
        IO.File.WriteAllText(Resposta, "{""338044"":[" &
            "{""338066"":""apk.kodi"",""142344"":""BLACKBOX"",""338080"":""Ação"",""338108"":""1""}," &
            "{""338066"":""apk.games"",""142344"":""BLACKBOX"",""338080"":""b"",""338108"":""2""}," &
            "{""338066"":""apk.android"",""142344"":""LIVRE"",""338080"":""c"",""338108"":""3""}]}")
        Try
            Using form As New Prisavel.PrisavelFormPrincipal()
                form.Show()
                Assert.Equal(3, form.Apps.Items.Count)
                Assert.Equal({"apk.kodi", "BLACKBOX", "Ação", "1"}, form.Apps.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                Assert.Equal({"apk.android", "LIVRE", "c", "3"}, form.Apps.Items(2).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                Dim pacotes As List(Of String) = form.ListaDeSoftwares.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToList()
                ' The full list has 116 rows. Removing the two BLACKBOX packages leaves 114.
                Assert.Equal(114, pacotes.Count)
                Assert.DoesNotContain("apk.kodi", pacotes)
                Assert.DoesNotContain("apk.games", pacotes)
                Assert.Contains("apk.android", pacotes)
            End Using
        Finally
            IO.File.Delete(Resposta)
        End Try
    End Sub

    <Fact>
    Public Sub NoAnswerLeavesAppsEmpty()
        IO.File.Delete(Resposta)
        Using form As New Prisavel.PrisavelFormPrincipal()
            form.Show()
            ' A BLACKBOX row is added by hand. An empty Apps after the failed CarregarApps shows
            ' that the list is cleared before the missing answer raises.
            form.Apps.Items.Add("apk.kodi").SubItems.Add("BLACKBOX")
            Assert.ThrowsAny(Of Exception)(Sub() form.CarregarApps())
            Assert.Empty(form.Apps.Items)
        End Using
    End Sub
End Class
