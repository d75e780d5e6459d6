' Fills the software list with one row per APK, removes rows that match any of three blacklists,
' and then rebuilds the category list from the rows that remain. Each row has four columns: a
' shared category value, a display name, a download link that Codifica turns into Base64, and a
' package name. The filter passes read the rows by column index 0, 1 and 3, so the order of values
' in the Add calls is fixed by those passes. CarregarSoftwares finishes by calling
' CarregarCategorias, so after a completed load the categories match the filtered list. When
' OptionsAPK.SoftwareOff is set, neither list is changed.
Imports OpenQA.Selenium
Imports System.Security.Permissions
Imports OpenQA.Selenium.PhantomJS
Imports Newtonsoft.Json
Imports OpenQA.Selenium.Support.UI
Imports SeleniumExtras.WaitHelpers
Imports HtmlAgilityPack
Imports System.Web
Imports System.IO.Compression
Imports System.Management

Partial Public Class PrisavelFormPrincipal
    Inherits System.Windows.Forms.Form

#Region "SELECIONAR SERVIDOR"

#End Region
#Region "CRIAR LISTAS PRINCIPAL"

#End Region

#Region "ADD IPTV SMART"

#End Region
#Region "Popular Site"
#End Region
#Region "Softwares"

    ''' <summary>
    ''' Rebuilds ListaDeSoftwares from the form's Apk* name, link and package values in a fixed
    ''' order, then runs three removal passes. The first pass filters by category, the second by
    ''' display name, and the third by package against the Apps list. The order of the Add calls is
    ''' the order the rows are shown in.
    ''' </summary>
    Public Sub CarregarSoftwares()
        ' The check comes before Clear. When the switch is on, whatever the two lists already hold
        ' is left unchanged and CarregarCategorias is not called.
        If OptionsAPK.SoftwareOff = True Then Exit Sub
        ' Any runtime error skips only the statement that raised it and loading goes on. For
        ' example, if one link value is Nothing, UTF8.GetBytes throws inside Codifica and that
        ' single Add is skipped. The other rows and the later filter passes still run.
        On Error Resume Next
        With ListaDeSoftwares
            ' The list is cleared first so that repeated loads do not pile up duplicate rows.
            .Items.Clear()
            ' Column layout used by every row: index 0 is ApkName and becomes the item Text, index
            ' 1 is the display name, index 2 is the encoded link, and index 3 is the package name.
            ' The filters below depend on indexes 1 and 3, and the category list depends on index
            ' 0.
            .Items.Add(New ListViewItem(New String() {ApkName, ApkRating, Codifica(ApkLink), ApkPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkPlayer, Codifica(ApkPlayerLink), ApkPlayerPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkKodi, Codifica(ApkKodiLink), ApkKodiPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkGames, Codifica(ApkGamesLink), ApkGamesPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAndroid, Codifica(ApkAndroidLink), ApkAndroidPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkGame, Codifica(ApkGameLink), ApkGamePackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp, Codifica(ApkWhatsAppLink), ApkWhatsAppPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkEmoji, Codifica(ApkEmojiLink), ApkEmojiPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkLauncher, Codifica(ApkLauncherLink), ApkLauncherPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkNetflix, Codifica(ApkNetflixLink), ApkNetflixPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSpotify, Codifica(ApkSpotifyLink), ApkSpotifyPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkClash, Codifica(ApkClashLink), ApkClashPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkZeuz, Codifica(ApkZeuzLink), ApkZeuzPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkEgr8, Codifica(ApkEgr8Link), ApkEgr8Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAnbox, Codifica(ApkAnboxLink), ApkAnboxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBaidu, Codifica(ApkBaiduLink), ApkBaiduPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAmino, Codifica(ApkAminoLink), ApkAminoPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkYouTube, Codifica(ApkYouTubeLink), ApkYouTubePackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkInstagram, Codifica(ApkInstagramLink), ApkInstagramPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkFacebook, Codifica(ApkFacebookLink), ApkFacebookPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMessenger, Codifica(ApkMessengerLink), ApkMessengerPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkKiwi, Codifica(ApkKiwiLink), ApkKiwiPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkKodiDownloads, Codifica(ApkKodiDownloadsLink), ApkKodiDownloadsPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkKodi_1554, Codifica(ApkKodi_1554Link), ApkKodi_1554Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkCotas, Codifica(ApkCotasLink), ApkCotasPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkXBMC, Codifica(ApkXBMCLink), ApkXBMCPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkDungeon, Codifica(ApkDungeonLink), ApkDungeonPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSoccer, Codifica(ApkSoccerLink), ApkSoccerPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkHeros, Codifica(ApkHerosLink), ApkHerosPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkNost, Codifica(ApkNostLink), ApkNostPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkZelda, Codifica(ApkZeldaLink), ApkZeldaPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMinecraft, Codifica(ApkMinecraftLink), ApkMinecraftPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkProsoccer, Codifica(ApkProsoccerLink), ApkProsoccerPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkEnduro, Codifica(ApkEnduroLink), ApkEnduroPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkUberWars, Codifica(ApkUberWarsLink), ApkUberWarsPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkReddit, Codifica(ApkRedditLink), ApkRedditPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkUC, Codifica(ApkUCLink), ApkUCPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTwitter, Codifica(ApkTwitterLink), ApkTwitterPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkOdnoklassniki, Codifica(ApkOdnoklassnikiLink), ApkOdnoklassnikiPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMx, Codifica(ApkMxLink), ApkMxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkCanais, Codifica(ApkCanaisLink), ApkCanaisPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAir, Codifica(ApkAirLink), ApkAirPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkUTorrent, Codifica(ApkUTorrentLink), ApkUTorrentPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkImdb, Codifica(ApkImdbLink), ApkImdbPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkLoki, Codifica(ApkLokiLink), ApkLokiPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkRealRacing3, Codifica(ApkRealRacing3Link), ApkRealRacing3Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBiosexy, ApkBiosexyLink, ApkBiosexyPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkNovelas, Codifica(ApkNovelasLink), ApkNovelasPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkVokoScreen, Codifica(ApkVokoScreenLink), ApkVokoScreenPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAdultVideo, ApkAdultVideoLink, ApkAdultVideoPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkIluminatiFlux, Codifica(ApkIluminatiFluxLink), ApkIluminatiFluxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWatchers, Codifica(ApkWatchersLink), ApkWatchersPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkPlay, Codifica(ApkPlayLink), ApkPlayPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkKodiOnline, Codifica(ApkKodiOnlineLink), ApkKodiOnlinePackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkViva, Codifica(ApkVivaLink), ApkVivaPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTelaoAtivo, Codifica(ApkTelaoAtivoLink), ApkTelaoAtivoPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkFilmesHDTv, Codifica(ApkFilmesHDTvLink), ApkFilmesHDTvPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkFilmozV, Codifica(ApkFilmozVLink), ApkFilmozVPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkFilmozV2, Codifica(ApkFilmozV2Link), ApkFilmozV2Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkGloboPlay, Codifica(ApkGloboPlayLink), ApkGloboPlayPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWatchFreeTvShows, Codifica(ApkWatchFreeTvShowsLink), ApkWatchFreeTvShowsPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSuperMax, Codifica(ApkSuperMaxLink), ApkSuperMaxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkHorizonTeam, Codifica(ApkHorizonTeamLink), ApkHorizonTeamPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAppIL, Codifica(ApkAppILLink), ApkAppILPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAppIL2, Codifica(ApkAppIL2Link), ApkAppIL2Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBidanga, Codifica(ApkBidangaLink), ApkBidangaPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkDmt, Codifica(ApkDmtLink), ApkDmtPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkGoogleChrome, Codifica(ApkGoogleChromeLink), ApkGoogleChromePackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMovieLiveHD, Codifica(ApkMovieLiveHDLink), ApkMovieLiveHDPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatApp375, Codifica(ApkWhatApp375Link), ApkWhatApp375Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatApp384, Codifica(ApkWhatApp384Link), ApkWhatApp384Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatApp392imo, Codifica(ApkWhatApp392imoLink), ApkWhatApp392imoPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkLiveNetHD, Codifica(ApkLiveNetHDLink), ApkLiveNetHDPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkFilmesTV, Codifica(ApkFilmesTVLink), ApkFilmesTVPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTineCo, ApkTineCoLink, ApkTineCoPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkJarvis, Codifica(ApkJarvisLink), ApkJarvisPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkJnTv, Codifica(ApkJnTvLink), ApkJnTvPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTivi, Codifica(ApkTiviLink), ApkTiviPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTiviir, Codifica(ApkTiviirLink), ApkTiviirPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMolotov, Codifica(ApkMolotovLink), ApkMolotovPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkPopcornAndroid, Codifica(ApkPopcornAndroidLink), ApkPopcornAndroidPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkPlayerPro, Codifica(ApkPlayerProLink), ApkPlayerProPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkServerPixel, Codifica(ApkServerPixelLink), ApkServerPixelPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSpider, Codifica(ApkSpiderLink), ApkSpiderPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkThunderMax2_PlayerPro, Codifica(ApkThunderMax2_PlayerProLink), ApkThunderMax2_PlayerProPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSSPlayerPro, Codifica(ApkSSPlayerProLink), ApkSSPlayerProPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTineCoPlayerPro, Codifica(ApkTineCoPlayerProLink), ApkTineCoPlayerProPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBliss, Codifica(ApkBlissLink), ApkBlissPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSports, Codifica(ApkSportsLink), ApkSportsPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkFreeTv, Codifica(ApkFreeTvLink), ApkFreeTvPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkSupernaturalControl, Codifica(ApkSupernaturalControlLink), ApkSupernaturalControlPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkStarter, Codifica(ApkStarterLink), ApkStarterPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkLionServer, Codifica(ApkLionServerLink), ApkLionServerPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAPX, Codifica(ApkAPXLink), ApkAPXPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkAmigosX, Codifica(ApkAmigosXLink), ApkAmigosXPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBlockMaster, Codifica(ApkBlockMasterLink), ApkBlockMasterPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBloodWartz, Codifica(ApkBloodWartzLink), ApkBloodWartzPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkNetflux, Codifica(ApkNetfluxLink), ApkNetfluxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkReception, Codifica(ApkReceptionLink), ApkReceptionPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_First, Codifica(ApkWhatsApp_FirstLink), ApkWhatsApp_FirstPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_403, Codifica(ApkWhatsApp_403Link), ApkWhatsApp_403Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_403_1_3MOD, Codifica(ApkWhatsApp_403_1_3MODLink), ApkWhatsApp_403_1_3MODPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_421, Codifica(ApkWhatsApp_421Link), ApkWhatsApp_421Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_MOD, Codifica(ApkWhatsApp_MODLink), ApkWhatsApp_MODPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp10Pie_Hack, Codifica(ApkWhatsApp10Pie_HackLink), ApkWhatsApp10Pie_HackPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp11Hack2_PiePlus, Codifica(ApkWhatsApp11Hack2_PiePlusLink), ApkWhatsApp11Hack2_PiePlusPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp100_Hack, Codifica(ApkWhatsApp100_HackLink), ApkWhatsApp100_HackPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_Final_Hack_AdvanceV10, Codifica(ApkWhatsApp_Final_Hack_AdvanceV10Link), ApkWhatsApp_Final_Hack_AdvanceV10Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkWhatsApp_Final_Hack_AdvanceV09, Codifica(ApkWhatsApp_Final_Hack_AdvanceV09Link), ApkWhatsApp_Final_Hack_AdvanceV09Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMebox, Codifica(ApkMeboxLink), ApkMeboxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkTVBox, Codifica(ApkTVBoxLink), ApkTVBoxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkVidaBox, Codifica(ApkVidaBoxLink), ApkVidaBoxPackage}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkMx5, Codifica(ApkMx5Link), ApkMx5Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkPlayerFreeV10, Codifica(ApkPlayerFreeV10Link), ApkPlayerFreeV10Package}))
            .Items.Add(New ListViewItem(New String() {ApkName, ApkPlayerFreeV9, Codifica(ApkPlayerFreeV9Link), ApkPlayerFreeV9Package}))
            ' This is the last row added. Every row passes through all three filter passes that
            ' follow.
            .Items.Add(New ListViewItem(New String() {ApkName, ApkBlisseFire, Codifica(ApkBlisseFireLink), ApkBlisseFirePackage}))

            ' The Items collection is copied to an array before looping. Calling Remove while
            ' enumerating the live collection would change it during iteration.
            For Each i As ListViewItem In .Items.Cast(Of ListViewItem).ToArray()
                ' This is the first pass. It drops any row whose Text, which is column 0 or the
                ' category, equals an entry in AppCategoriasBlackList. Every row here uses ApkName
                ' as its Text, so one matching entry removes all rows at once.
                For Each soft As String In AppCategoriasBlackList
                    If i.Text = soft Then
                        i.Remove()
                    End If
                Next
            Next

            ' This is the second pass. It takes a fresh snapshot so that rows removed by the
            ' category pass are not visited again.
            For Each i As ListViewItem In .Items.Cast(Of ListViewItem).ToArray()
                For Each soft As String In AppSoftwaresBlackList
                    ' Matches on column 1, the display name. The comparison is an exact,
                    ' case-sensitive String equality, so "Kodi" does not match "kodi".
                    If i.SubItems(1).Text = soft Then
                        i.Remove()
                    End If
                Next
            Next
            ' This is the third pass. A row is removed when the Apps list has an item whose Text
            ' equals the row's package name in column 3 and whose second column is exactly
            ' "BLACKBOX".
            For Each i As ListViewItem In .Items.Cast(Of ListViewItem).ToArray()
                ' The flag is reset for each row. Finding a match in one row must not carry over
                ' to the next row.
                Dim BlockApp As Boolean = False
                ' The whole Apps list is scanned for every row, without stopping early. A package
                ' that appears several times in Apps is blocked if any one of those entries is
                ' marked "BLACKBOX".
                For Each AppItem As ListViewItem In Apps.Items
                    If i.SubItems(3).Text = AppItem.Text Then
                        ' Only the literal value "BLACKBOX" blocks a row. An Apps entry with the
                        ' same package but any other marker leaves the row in place.
                        If AppItem.SubItems(1).Text = "BLACKBOX" Then
                            BlockApp = True
                        End If
                    End If
                Next

                ' Removal happens after the inner loop ends, so the row is looked up against Apps
                ' only while it is still in the list.
                If BlockApp = True Then i.Remove()
            Next

        End With

        ' This call runs after all filtering, so categories that exist only in removed rows do not
        ' show up in ListaDeCategorias.
        CarregarCategorias()
    End Sub

    ''' <summary>
    ''' Turns a link into the UTF-8 bytes of the text, encoded as Base64, which is the form stored
    ''' in column 2. For example, "ab" becomes the bytes 0x61 0x62 and then "YWI=". The output is
    ''' longer than the input by about a third, rounded up to whole groups of four characters.
    ''' </summary>
    Public Function Codifica(ByVal link As String) As String
        ' Encoding.GetBytes throws ArgumentNullException when the link is Nothing. Inside
        ' CarregarSoftwares that error makes the whole Add statement for that row be skipped.
        Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(link))
    End Function

    ''' <summary>
    ''' Builds the category list from column 0 of the rows currently in ListaDeSoftwares. It keeps
    ''' the first-seen order and adds each distinct value only once. An empty software list leaves
    ''' the category list empty.
    ''' </summary>
    Public Sub CarregarCategorias()
        ' The list is cleared first, so categories whose rows were filtered out since the last
        ' call disappear.
        ListaDeCategorias.Items.Clear()
        For Each i As ListViewItem In ListaDeSoftwares.Items
            ' The Contains check prevents duplicates. Because every row carries the same ApkName,
            ' a full load produces at most one category entry.
            If Not ListaDeCategorias.Items.Contains(i.Text) Then ListaDeCategorias.Items.Add(i.Text)
        Next
    End Sub

#End Region

End Class
