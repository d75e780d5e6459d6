' Mono's Windows Forms is not safe across threads: the forms are made one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test shows a new form, which runs the load at start-up, and then checks the rows of
''' ListaDeSoftwares and ListaDeCategorias.
''' </summary>
Public Class SoftwaresTests
    ''' <summary>
    ''' Returns column 1, the display names, in list order.
    ''' </summary>
    Private Shared Function Nomes(form As Prisavel.PrisavelFormPrincipal) As List(Of String)
        Return form.ListaDeSoftwares.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToList()
    End Function

    <Fact>
    Public Sub StartFillsTheSoftwaresAndTheCategoriesWithNoServer()
        Using form As New Prisavel.PrisavelFormPrincipal()
            form.Show()
            ' There is one category because every row shares ApkName as its category.
            Assert.Equal(116, form.ListaDeSoftwares.Items.Count)
            Assert.Equal({"Aplicativos"}, form.ListaDeCategorias.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub SoftwareOffLeavesTheListAsItWas()
        Using form As New Prisavel.PrisavelFormPrincipal()
            form.Show()
            ' These three changes come before the call. With SoftwareOff set, all of them must
            ' survive: 115 rows, "Player" still present and no categories.
            form.ListaDeSoftwares.Items.RemoveAt(0)
            form.ListaDeCategorias.Items.Clear()
            form.AppSoftwaresBlackList.Add("Player")
            Prisavel.OptionsAPK.SoftwareOff = True
            Try
                form.CarregarSoftwares()
            Finally
                ' SoftwareOff is a shared module field, so it is reset even if the call throws.
                ' This keeps later tests from seeing it.
                Prisavel.OptionsAPK.SoftwareOff = False
            End Try
            Assert.Equal(115, form.ListaDeSoftwares.Items.Count)
            Assert.Contains("Player", Nomes(form))
            Assert.Empty(form.ListaDeCategorias.Items)
        End Using
    End Sub

    <Fact>
    Public Sub BlacklistsRemoveWholeMatchesOnly()
        Using form As New Prisavel.PrisavelFormPrincipal()
            form.Show()
            ' Kodi and Games are neighbouring rows; Kodi 1554 and KodiDownloads only begin alike.
            form.AppSoftwaresBlackList.AddRange({"Kodi", "Games"})
            ' "Aplica" is only the start of the category, so it must remove nothing. That leaves
            ' 116 − 2 = 114 rows.
            form.AppCategoriasBlackList.Add("Aplica")
            form.CarregarSoftwares()
            Dim nomes As List(Of String) = SoftwaresTests.Nomes(form)
            Assert.Equal(114, nomes.Count)
            Assert.DoesNotContain("Kodi", nomes)
            Assert.DoesNotContain("Games", nomes)
            Assert.Contains("Kodi 1554", nomes)
            Assert.Contains("KodiDownloads", nomes)

            ' The whole category now matches, so every row goes and CarregarCategorias finds
            ' nothing.
            form.AppCategoriasBlackList.Add("Aplicativos")
            form.CarregarSoftwares()
            Assert.Empty(form.ListaDeSoftwares.Items)
            Assert.Empty(form.ListaDeCategorias.Items)
        End Using
    End Sub

    <Fact>
    Public Sub LinksAreStoredEncodedButThreeAsGiven()
        Using form As New Prisavel.PrisavelFormPrincipal()
            form.Show()
            Assert.Equal("YXBrLnJhdGluZy5hcGs=", form.ListaDeSoftwares.Items(0).SubItems(2).Text)
            For Each row As ListViewItem In form.ListaDeSoftwares.Items
                ' Each row's expected link is its package id followed by ".apk".
                Dim link As String = row.SubItems(3).Text & ".apk"
                ' These three display names are the rows added without Codifica. All others must
                ' hold the UTF-8 Base64 of the link.
                If {"Biosexy", "AdultVideo", "TineCo"}.Contains(row.SubItems(1).Text) Then
                    Assert.Equal(link, row.SubItems(2).Text)
                Else
                    Assert.Equal(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(link)), row.SubItems(2).Text)
                End If
            Next
        End Using
    End Sub
End Class
