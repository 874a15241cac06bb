Imports sTools.StringValidation
Imports sTools.DataTypeConversions
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.Windows.Forms
Imports System.Linq
Imports System.Threading.Thread
Imports sTools.Security

Partial Public Class Security

#Region "Module Level Variables definitions"
    ''' <summary>
    ''' Usage statistics for the current code. It holds a SessionClocks array indexed by the
    ''' SessionClocks enum and a UsageSessionInfo counter array indexed by the SessionInfo enum.
    ''' Every read or write of it in this class happens inside SyncLock Me.
    ''' </summary>
    Private CurCodeStatistics As PrCodeSessionInfo
    ''' <summary>
    ''' Handed out as-is by GetCurCodeExpireDate; nothing in this class assigns it.
    ''' </summary>
    Private CurCodeExpireDate As Date

    ''' <summary>
    ''' Setup parameter table, returned by reference from sp(), so callers share and can change the
    ''' same Hashtable instance.
    ''' </summary>
    Private SetupParams As Hashtable
    ''' <summary>
    ''' Keyed configuration table. SelectAvailableProduct reads customGUIHTTPUrlEncoding,
    ''' customGUIHTTPHost, customGUIDSOnlineFolder, customGUIDSBgkImageMaskFileName and
    ''' customGUIDSProductImagesMaskFileName from it. The two mask values carry &lt;kID&gt; and, for
    ''' product images, &lt;prID&gt; placeholders.
    ''' </summary>
    Public GPApp_Params As Hashtable

    ''' <summary>
    ''' Database gateway used for every query and update in this class. Errors come back through a
    ''' string argument rather than exceptions.
    ''' </summary>
    Public myServer As mySQLServer

    Private tblProductCodesGlobal As String
    Private tblAvailableProducts As String

    ''' <summary>
    ''' Product code ID used as the filter when GetProductCodeSessionsCount counts session rows.
    ''' </summary>
    Private ProductCodeIDAssigned As Int32

    Public DebugMode As Boolean

    ''' <summary>
    ''' Inserted into the LEFT JOIN subquery of SelectAvailableProduct, so only custom title rows
    ''' with this cboKodikosKentrouID can override product visibility, titles and links.
    ''' </summary>
    Public KodikosKentrouOfProductCode As Int32

    ''' <summary>
    ''' Launcher object that SelectAvailableProduct relies on for PlatformDisplayKodikosKentrou,
    ''' which fills &lt;kID&gt;, and for myS.CustomGUIEnabled. It must be set before that method
    ''' runs.
    ''' </summary>
    Public mypl As ProductLauncher

    ''' <summary>
    ''' Exposed read-only through ProductParamsLoadedOk().
    ''' </summary>
    Public ProductParamsLoadedOk_ As Boolean
    ''' <summary>
    ''' Exposed read-only through CodeKBLimit().
    ''' </summary>
    Public CodeKBLimit_ As Int32

    ''' <summary>
    ''' Read only under SyncLock Me by ExitSignalFired.
    ''' </summary>
    Private ExitSignalFired_ As Boolean

    ''' <summary>
    ''' Passed as the last argument to every GetOnlineDateTime call made by the session clocks.
    ''' </summary>
    Public UseOnlyWebPageForDateTime As Boolean

    'δήλωση ότι το προϊόν δουλεύει με custom GUI. 
    Public CustomGUIEnabled As Boolean

    ''' <summary>
    ''' Row describing the current product code. SelectAvailableProduct reads
    ''' cboAvailableSubscriptionsID and cboAvailableProductsID from it, so it must be loaded before
    ''' that call.
    ''' </summary>
    Public InternalProductCodeInfoDataRec As DataRow

#End Region

#Region "Module Public Functions"

    ''' <summary>
    ''' Decides which product the code cboProductCodeID activates. With no subscription on the row,
    ''' it returns the row's own cboAvailableProductsID. Otherwise it loads the subscription's
    ''' products, refreshes their images and shows ProductDynamicSelector. A pick above zero is
    ''' written to tblProductCodesGlobal, the record is signed, and the pick is returned. If the
    ''' user picks nothing, or the update fails, the result stays -1. Example: with three
    ''' subscription products shown and the user picking product 7, the row is updated, signed and 7
    ''' is returned.
    ''' </summary>
    Public Function SelectAvailableProduct(ByVal cboProductCodeID As Int32) As Int32
        'Να ληφθεί υπόψη ότι αν το ProductCode αντιστοιχίζεται με σύνδρομο (cboAvailableSubscriptionsID) τότε θα πρέπει να 
        'προτείνει όλα τα available προϊόντα που μπορεί να δοθούν με το ProductCode αυτό.
        'Αν το ProductCode έχει συγκεκριμένο προϊόν (cboAvailableProductsID) τότε ενεργοποίησε απλά αυτό το προϊόν.

        SelectAvailableProduct = -1

        'Να παρουσιαστεί το μενού με τα available προϊόντα με ViewOrder
        If IsDBNull(InternalProductCodeInfoDataRec("cboAvailableSubscriptionsID")) Then
            'Αν δεν είναι σε build που αποτελείται από Sub Προϊόντα τότε επέστρεψε το cboAvailableProductsID
            SelectAvailableProduct = InternalProductCodeInfoDataRec("cboAvailableProductsID")
        Else
            'Φόρτωσε όλους τους εγγεγραμμένους Sub Products για την build που έχει δοθεί στον χρήστη. 
            Dim tmpError As String = ""
            ' Joins subscription products to available products and left-joins per-center custom
            ' titles. Columns prefixed c come from that custom subquery and are null when no
            ' custom row exists. Rows survive only if DynamicSelector and IsProductVisible are 1
            ' and the custom visibility is null or 1. ViewOrder sets the order the selector shows
            ' them in.
            Dim strSelAvailableProducts As String = "SELECT * FROM `garnero_athina`.`tblAvailableSubscriptionsProducts` as `avsp` INNER JOIN " &
                                                    "`garnero_athina`.`tblAvailableProducts` as `avp` ON `avsp`.`cboAvailableProductsID` = `avp`.`ID` " &
                                                    "LEFT JOIN (SELECT * FROM `tblGPApp_CenterParams_CustomGUI_ProductsTitles` WHERE `tblGPApp_CenterParams_CustomGUI_ProductsTitles`.`cboKodikosKentrouID` = " & KodikosKentrouOfProductCode & ") as `prCustomTitles` ON `prCustomTitles`.`cboAvailableProductsID` = `avp`.`ID` " &
                                                    "WHERE `avp`.`DynamicSelector` = 1 AND `avp`.`IsProductVisible` = 1 AND (`prCustomTitles`.`cIsProductVisible` is null OR `prCustomTitles`.`cIsProductVisible` = 1) AND `avsp`.`cboAvailableSubscriptionsID` = " & InternalProductCodeInfoDataRec("cboAvailableSubscriptionsID") & " ORDER BY `avsp`.`ViewOrder` ASC"
            ' The code treats a non-empty tmpError after this call as a failed query and then does
            ' not touch the DataTable.
            Dim drAvailableProductsOfBuild As DataTable = myServer.GetDataTable(strSelAvailableProducts, Nothing, tmpError, False, -1, False, Nothing, Nothing)
            If tmpError = "" Then
                ' The selector is only worth showing for two or more products; with zero or one
                ' row the product code's own product ID is returned instead.
                If drAvailableProductsOfBuild.Rows.Count > 1 Then
                    'Έλεγξε αν υπάρχουν οι εικόνες που αποτελούν το background του dynamic selector.
                    'Αυτές ενημερώνονται και ελέγχονται κάθε φορά που τρέχει το dynamic selection.
                    Dim objCustomGUIDownloader As New FileDownload.HttpDownloader
                    ' The downloader inherits this object's debug setting and URL encoding for all
                    ' the fetches below.
                    objCustomGUIDownloader.DebugMode = Me.DebugMode
                    objCustomGUIDownloader.HTTPUrlEncoding = Me.GPApp_Params("customGUIHTTPUrlEncoding")

                    Dim BgkDSOriginalFileName As String
                    Dim BgkDSLocalFileName1, BgkDSSourceURL, BgkDSDestinationFolder As String
                    Dim ProductImageLocalFileName As String
                    Dim ProductVisibleTitle As String
                    Dim TmpDownloadState As FileDownload.HttpDownloader.OnlineFileExistState

                    ' All background and product images go to the program folder. The trailing
                    ' backslash is trimmed because every path below is built as folder & "\" &
                    ' name.
                    BgkDSDestinationFolder = GetPathToProgramFolder(GartaNixMainKey).TrimEnd("\")

                    ' The remote name puts the center display code into <kID>, while the local
                    ' name at the next step drops it. Each center's image is therefore stored
                    ' under one local name. Example: mask "bg<kID>.png" with display code 12 gives
                    ' remote "bg12.png" and local "bg.png".
                    BgkDSOriginalFileName = Me.GPApp_Params("customGUIDSBgkImageMaskFileName").ToString.Replace("<kID>", Me.mypl.PlatformDisplayKodikosKentrou)

                    BgkDSLocalFileName1 = Me.GPApp_Params("customGUIDSBgkImageMaskFileName").ToString.Replace("<kID>", "")

                    ' The full URL is used only to compare with the local copy. The download call
                    ' instead receives the bare name plus the host-and-folder string.
                    BgkDSSourceURL = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder") & "/" & BgkDSOriginalFileName
                    ' Despite its name, this variable holds the host plus online folder, passed to
                    ' SimpleHttpDownloadFile as the remote location; it is reused the same way for
                    ' every image below.
                    ProductVisibleTitle = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder")

                    'Αν υπάρχει διαφορετικό αρχείο online απ' ότι στον τοπικό δίσκο τον αντικαθιστά
                    If objCustomGUIDownloader.ShouldIDownloadFileHTTP(BgkDSSourceURL, BgkDSDestinationFolder & "\" & BgkDSLocalFileName1, TmpDownloadState) Then
                        'Κατέβασε το από το Internet 
                        objCustomGUIDownloader.SimpleHttpDownloadFile(BgkDSOriginalFileName,
                                                                      ProductVisibleTitle,
                                                                      BgkDSLocalFileName1, BgkDSDestinationFolder, False)
                    End If

                    ' Fallback applies only with the custom GUI enabled. When the center-specific
                    ' file failed or is absent locally, the "-1" variant is fetched into the same
                    ' local name, so the selector still finds the background at one fixed path.
                    If Me.mypl.myS.CustomGUIEnabled Then
                        'Αν η λήψη απέτυχε ή ο τοπικός δίσκος δεν έχει το αρχείο τότε κατέβασε το προεπιλεγμένο (-1) αρχείο.
                        If (TmpDownloadState = FileDownload.HttpDownloader.OnlineFileExistState.DownloadNotSuccessful OrElse Not My.Computer.FileSystem.FileExists(BgkDSDestinationFolder & "\" & BgkDSLocalFileName1)) Then
                            ' Same mask with <kID> set to "-1". The local name is rebuilt
                            ' unchanged, so the default overwrites the slot the center file would
                            ' have used.
                            BgkDSOriginalFileName = Me.GPApp_Params("customGUIDSBgkImageMaskFileName").ToString.Replace("<kID>", "-1")
                            BgkDSLocalFileName1 = Me.GPApp_Params("customGUIDSBgkImageMaskFileName").ToString.Replace("<kID>", "")

                            BgkDSSourceURL = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder") & "/" & BgkDSOriginalFileName
                            ProductVisibleTitle = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder")


                            ' This second comparison passes the Unknown state constant instead of
                            ' the variable filled by the first check.
                            If objCustomGUIDownloader.ShouldIDownloadFileHTTP(BgkDSSourceURL, BgkDSDestinationFolder & "\" & BgkDSLocalFileName1, FileDownload.HttpDownloader.OnlineFileExistState.Unknown) Then
                                'Κατέβασε το από το Internet 
                                objCustomGUIDownloader.SimpleHttpDownloadFile(BgkDSOriginalFileName,
                                                                              ProductVisibleTitle,
                                                                              BgkDSLocalFileName1, BgkDSDestinationFolder, False)
                            End If
                        End If
                    End If

                    ' Six parallel arrays, one slot per returned row, handed together to
                    ' ProductDynamicSelector. Slot i in each describes the same product.
                    Dim tmpAvailableProductIDs(drAvailableProductsOfBuild.Rows.Count - 1) As Int32
                    Dim tmpProductImageProduct(drAvailableProductsOfBuild.Rows.Count - 1) As String
                    Dim tmpAvailableProductNames(drAvailableProductsOfBuild.Rows.Count - 1) As String
                    Dim tmpAvailableOvrImageProductNames(drAvailableProductsOfBuild.Rows.Count - 1) As String
                    Dim tmpProductSeeMoreLInk(drAvailableProductsOfBuild.Rows.Count - 1) As String
                    Dim tmpProductSeeMoreTitle(drAvailableProductsOfBuild.Rows.Count - 1) As String

                    Dim bIsProdVisible As Boolean
                    'Ανάλογα με το αν το Customization είναι ενεργό ή όχι
                    'Συμπληρώνεται ανάλογα το bIsProductVisible
                    For LstCnt1 As Int32 = 0 To drAvailableProductsOfBuild.Rows.Count - 1
                        ' Visibility starts false for each row and is then resolved. With the
                        ' custom GUI, a non-null cIsProductVisible wins, then IsProductVisible,
                        ' then visible by default. Without the custom GUI, only IsProductVisible
                        ' counts, and null means visible.
                        bIsProdVisible = False
                        If mypl.myS.CustomGUIEnabled Then
                            If Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("cIsProductVisible")) Then
                                bIsProdVisible = drAvailableProductsOfBuild.Rows(LstCnt1)("cIsProductVisible")
                            ElseIf Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("IsProductVisible")) Then
                                bIsProdVisible = drAvailableProductsOfBuild.Rows(LstCnt1)("IsProductVisible")
                            Else
                                bIsProdVisible = True
                            End If
                        Else
                            If Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("IsProductVisible")) Then
                                bIsProdVisible = drAvailableProductsOfBuild.Rows(LstCnt1)("IsProductVisible")
                            Else
                                bIsProdVisible = True
                            End If
                        End If

                        If bIsProdVisible Then
                            ' The product ID fills <prID> in every image name built for this row.
                            tmpAvailableProductIDs(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("cboAvailableProductsID")

                            ' Title priority: a non-empty custom title when the custom GUI is on,
                            ' then a non-empty ProductVisibleTitle, then ProductName as the last
                            ' resort.
                            If mypl.myS.CustomGUIEnabled AndAlso
                                Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("cProductVisibleTitle")) AndAlso
                                drAvailableProductsOfBuild.Rows(LstCnt1)("cProductVisibleTitle") <> "" Then
                                tmpAvailableProductNames(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("cProductVisibleTitle")
                            ElseIf Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("ProductVisibleTitle")) AndAlso
                                drAvailableProductsOfBuild.Rows(LstCnt1)("ProductVisibleTitle") <> "" Then
                                tmpAvailableProductNames(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("ProductVisibleTitle")
                            Else
                                tmpAvailableProductNames(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("ProductName")
                            End If

                            ' The see-more link follows the same custom-then-base priority but
                            ' falls back to an empty string.
                            If mypl.myS.CustomGUIEnabled AndAlso
                                Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("cProductSeeMoreLink")) AndAlso
                                drAvailableProductsOfBuild.Rows(LstCnt1)("cProductSeeMoreLink") <> "" Then
                                tmpProductSeeMoreLInk(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("cProductSeeMoreLink")
                            ElseIf Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("ProductSeeMoreLink")) AndAlso
                                drAvailableProductsOfBuild.Rows(LstCnt1)("ProductSeeMoreLink") <> "" Then
                                tmpProductSeeMoreLInk(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("ProductSeeMoreLink")
                            Else
                                tmpProductSeeMoreLInk(LstCnt1) = ""
                            End If

                            ' The see-more title uses the same priority, falling back to the fixed
                            ' Greek label below.
                            If mypl.myS.CustomGUIEnabled AndAlso
                                Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("cProductSeeMoreTitle")) AndAlso
                                drAvailableProductsOfBuild.Rows(LstCnt1)("cProductSeeMoreTitle") <> "" Then
                                tmpProductSeeMoreTitle(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("cProductSeeMoreTitle")
                            ElseIf Not IsDBNull(drAvailableProductsOfBuild.Rows(LstCnt1)("ProductSeeMoreTitle")) AndAlso
                                drAvailableProductsOfBuild.Rows(LstCnt1)("ProductSeeMoreTitle") <> "" Then
                                tmpProductSeeMoreTitle(LstCnt1) = drAvailableProductsOfBuild.Rows(LstCnt1)("ProductSeeMoreTitle")
                            Else
                                tmpProductSeeMoreTitle(LstCnt1) = "[περισσότερα]"
                            End If

                            Dim strImageProductFilePNG As String

                            ' Product image names fill both placeholders. Example: mask
                            ' "p<kID>_<prID>.png", display code 12, product 5 gives remote
                            ' "p12_5.png". The local name at the step below becomes "p_5.png".
                            strImageProductFilePNG = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", Me.mypl.PlatformDisplayKodikosKentrou)
                            strImageProductFilePNG = strImageProductFilePNG.Replace("<prID>", tmpAvailableProductIDs(LstCnt1))

                            ProductImageLocalFileName = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", "")
                            ProductImageLocalFileName = ProductImageLocalFileName.Replace("<prID>", tmpAvailableProductIDs(LstCnt1))

                            ' The URL variable from the background step is reused here for the
                            ' product image.
                            BgkDSSourceURL = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder") & "/" & strImageProductFilePNG
                            ProductVisibleTitle = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder")


                            'Αν υπάρχει διαφορετικό αρχείο online απ' ότι στον τοπικό δίσκο τον αντικαθιστά
                            If objCustomGUIDownloader.ShouldIDownloadFileHTTP(BgkDSSourceURL, BgkDSDestinationFolder & "\" & ProductImageLocalFileName, TmpDownloadState) Then
                                'Κατέβασε το από το Internet 
                                objCustomGUIDownloader.SimpleHttpDownloadFile(strImageProductFilePNG,
                                                                              ProductVisibleTitle,
                                                                              ProductImageLocalFileName, BgkDSDestinationFolder, False)
                            End If

                            ' Same "-1" fallback as the background, again only with the custom GUI
                            ' and again saved under the center-free local name.
                            If Me.mypl.myS.CustomGUIEnabled Then
                                'Αν η λήψη απέτυχε ή ο τοπικός δίσκος δεν έχει το αρχείο τότε κατέβασε το προεπιλεγμένο (-1) αρχείο.
                                If (TmpDownloadState = FileDownload.HttpDownloader.OnlineFileExistState.DownloadNotSuccessful OrElse Not My.Computer.FileSystem.FileExists(BgkDSDestinationFolder & "\" & ProductImageLocalFileName)) Then
                                    strImageProductFilePNG = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", "-1")
                                    strImageProductFilePNG = strImageProductFilePNG.Replace("<prID>", tmpAvailableProductIDs(LstCnt1))

                                    ProductImageLocalFileName = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", "")
                                    ProductImageLocalFileName = ProductImageLocalFileName.Replace("<prID>", tmpAvailableProductIDs(LstCnt1))

                                    BgkDSSourceURL = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder") & "/" & strImageProductFilePNG
                                    ProductVisibleTitle = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder")


                                    If objCustomGUIDownloader.ShouldIDownloadFileHTTP(BgkDSSourceURL, BgkDSDestinationFolder & "\" & ProductImageLocalFileName, FileDownload.HttpDownloader.OnlineFileExistState.Unknown) Then
                                        'Κατέβασε το από το Internet 
                                        objCustomGUIDownloader.SimpleHttpDownloadFile(strImageProductFilePNG,
                                                                                      ProductVisibleTitle,
                                                                                      ProductImageLocalFileName, BgkDSDestinationFolder, False)
                                    End If
                                End If
                            End If

                            ' The path is recorded only if a file is actually on disk after all
                            ' download attempts; otherwise an empty string goes to the selector
                            ' for this product.
                            If My.Computer.FileSystem.FileExists(BgkDSDestinationFolder & "\" & ProductImageLocalFileName) Then
                                tmpProductImageProduct(LstCnt1) = BgkDSDestinationFolder & "\" & ProductImageLocalFileName
                            Else
                                tmpProductImageProduct(LstCnt1) = ""
                            End If

                            ' The ovr image is only sought when the main product image exists. Its
                            ' <prID> is the product ID with "ovr" appended, e.g. product 5 gives
                            ' "5ovr", so "p<kID>_<prID>.png" becomes local "p_5ovr.png".
                            If tmpProductImageProduct(LstCnt1) <> "" Then
                                strImageProductFilePNG = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", Me.mypl.PlatformDisplayKodikosKentrou)

                                strImageProductFilePNG = strImageProductFilePNG.Replace("<prID>", tmpAvailableProductIDs(LstCnt1) & "ovr")

                                ProductImageLocalFileName = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", "")

                                ProductImageLocalFileName = ProductImageLocalFileName.Replace("<prID>", tmpAvailableProductIDs(LstCnt1) & "ovr")

                                BgkDSSourceURL = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder") & "/" & strImageProductFilePNG
                                ProductVisibleTitle = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder")


                                'Αν υπάρχει διαφορετικό αρχείο online απ' ότι στον τοπικό δίσκο τον αντικαθιστά
                                If objCustomGUIDownloader.ShouldIDownloadFileHTTP(BgkDSSourceURL, BgkDSDestinationFolder & "\" & ProductImageLocalFileName, TmpDownloadState) Then
                                    'Κατέβασε το από το Internet 
                                    objCustomGUIDownloader.SimpleHttpDownloadFile(strImageProductFilePNG,
                                                                                  ProductVisibleTitle,
                                                                                  ProductImageLocalFileName, BgkDSDestinationFolder, False)
                                End If

                                ' Same "-1" fallback for the ovr image, gated on the custom GUI
                                ' being enabled.
                                If Me.mypl.myS.CustomGUIEnabled Then
                                    'Αν η λήψη απέτυχε ή ο τοπικός δίσκος δεν έχει το αρχείο τότε κατέβασε το προεπιλεγμένο (-1) αρχείο.
                                    If (TmpDownloadState = FileDownload.HttpDownloader.OnlineFileExistState.DownloadNotSuccessful OrElse Not My.Computer.FileSystem.FileExists(BgkDSDestinationFolder & "\" & ProductImageLocalFileName)) Then
                                        strImageProductFilePNG = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", "-1")
                                        strImageProductFilePNG = strImageProductFilePNG.Replace("<prID>", tmpAvailableProductIDs(LstCnt1) & "ovr")

                                        ProductImageLocalFileName = Me.GPApp_Params("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", "")

                                        ProductImageLocalFileName = ProductImageLocalFileName.Replace("<prID>", tmpAvailableProductIDs(LstCnt1) & "ovr")

                                        BgkDSSourceURL = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder") & "/" & strImageProductFilePNG
                                        ProductVisibleTitle = Me.GPApp_Params("customGUIHTTPHost") & Me.GPApp_Params("customGUIDSOnlineFolder")


                                        If objCustomGUIDownloader.ShouldIDownloadFileHTTP(BgkDSSourceURL, BgkDSDestinationFolder & "\" & ProductImageLocalFileName, FileDownload.HttpDownloader.OnlineFileExistState.Unknown) Then
                                            'Κατέβασε το από το Internet 
                                            objCustomGUIDownloader.SimpleHttpDownloadFile(strImageProductFilePNG,
                                                                                          ProductVisibleTitle,
                                                                                          ProductImageLocalFileName, BgkDSDestinationFolder, False)
                                        End If
                                    End If
                                End If

                                ' As with the main image, an empty string marks a missing ovr
                                ' file.
                                If My.Computer.FileSystem.FileExists(BgkDSDestinationFolder & "\" & ProductImageLocalFileName) Then
                                    tmpAvailableOvrImageProductNames(LstCnt1) = BgkDSDestinationFolder & "\" & ProductImageLocalFileName
                                Else
                                    tmpAvailableOvrImageProductNames(LstCnt1) = ""
                                End If

                            End If
                        Else
                            ' For a hidden product, each of the six arrays is cut by one element
                            ' with ReDim Preserve. This keeps all six lengths equal to one
                            ' another.
                            ReDim Preserve tmpAvailableProductIDs(UBound(tmpAvailableProductIDs) - 1)
                            ReDim Preserve tmpProductSeeMoreLInk(UBound(tmpProductSeeMoreLInk) - 1)
                            ReDim Preserve tmpProductSeeMoreTitle(UBound(tmpProductSeeMoreTitle) - 1)
                            ReDim Preserve tmpProductImageProduct(UBound(tmpProductImageProduct) - 1)
                            ReDim Preserve tmpAvailableProductNames(UBound(tmpAvailableProductNames) - 1)
                            ReDim Preserve tmpAvailableOvrImageProductNames(UBound(tmpAvailableOvrImageProductNames) - 1)
                        End If
                    Next

                    ' With no entries left there is nothing to choose from, so the product code's
                    ' own product ID is returned at the Else branch.
                    If tmpAvailableProductIDs.Count > 0 Then
                        'Στο τέλος κάνει initialize το Dynamic GUISelector με τις παραμέτρους που ήδη έχουν φορτωθεί.
                        'Μαζί με την εικόνα υποβάθρου
                        Dim objDynamicSelector As New ProductDynamicSelector(BgkDSDestinationFolder & "\" & BgkDSLocalFileName1,
                                                                   tmpAvailableProductIDs,
                                                                   tmpAvailableProductNames,
                                                                   tmpProductSeeMoreLInk,
                                                                   tmpProductSeeMoreTitle,
                                                                   tmpProductImageProduct,
                                                                   tmpAvailableOvrImageProductNames)
                        'Παρουσίασε το Dynamic GUI Selector.
                        objDynamicSelector.ShowDialog()
                        'Πάρε το αποτέλεσμα της επιλογής.
                        Dim intProductSelected As Int32 = objDynamicSelector.ProductSelected

                        ' ShowDialog blocks until the selector closes. Only a ProductSelected
                        ' above zero counts as a choice; zero or below leaves the result at -1 and
                        ' writes nothing.
                        If intProductSelected > 0 Then
                            'Αποθήκευση του προϊόντος που επιλέχθηκε στο ProductCode και υπογραφή της εγγραφής.
                            tmpError = ""
                            ' Exactly one row, matched by ID, gets the chosen product. The product
                            ' value goes through the @ProductSelected parameter built by
                            ' GetParamArrayList.
                            Dim strUpdateISBNSelected As String = "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `cboAvailableProductsID` = @ProductSelected WHERE `ID` = " & cboProductCodeID & " LIMIT 1"
                            Me.myServer.ExecuteSqlCommand(strUpdateISBNSelected, Me.myServer.GetParamArrayList("@ProductSelected", CStr(intProductSelected)), tmpError, False, Nothing, Nothing, -1)
                            ' On update failure the error is shown in a message box, the record is
                            ' not signed and -1 is returned.
                            If tmpError <> "" Then
                                MsgBox("SelectAvailableProduct: " & tmpError)
                            Else
                                SelectAvailableProduct = intProductSelected
                                ' Signing happens only after a successful update, so the signature
                                ' is computed over the row that already holds the new product.
                                Me.SignGlobalProductCodeRecord(cboProductCodeID)
                            End If
                        End If
                    Else
                        ' Every visible row was dropped, so the selector is skipped.
                        SelectAvailableProduct = InternalProductCodeInfoDataRec("cboAvailableProductsID")
                    End If
                Else
                    ' Zero or one subscription product: no selection is needed.
                    SelectAvailableProduct = InternalProductCodeInfoDataRec("cboAvailableProductsID")
                End If
            Else
                ' A failed product query does not block the caller. It gets the product code's own
                ' product and the error is kept in ErrorMessage.
                SelectAvailableProduct = InternalProductCodeInfoDataRec("cboAvailableProductsID")
                ErrorMessage = "SelectAvailableProduct : " & tmpError
            End If

        End If

    End Function

    Public Function GetCurCodeExpireDate() As Date
        ' No validation is done here; the caller gets whatever date was last stored.
        Return CurCodeExpireDate
    End Function

    Public Function ExitSignalFired() As Boolean
        ' The lock on Me pairs this read with the other members here that lock the same object.
        SyncLock Me
            Return ExitSignalFired_
        End SyncLock
    End Function

    ''' <summary>
    ''' Starts one session clock by stamping its StartDT with the time from
    ''' onlineDateTime.GetOnlineDateTime. Starting a clock that is already running leaves StartDT
    ''' untouched and only records a message in ErrorMessage. Exceptions, including from the time
    ''' lookup, are also reported through ErrorMessage rather than thrown.
    ''' </summary>
    Public Sub StartSessionClock(ByVal SessionClockToStart As SessionClocks)

        Try
            SyncLock Me
                If CurCodeStatistics.SessionClocks(SessionClockToStart).IsClockRunning = False Then
                    Dim CurDTonline As New onlineDateTime

                    ' StartDT and IsClockRunning are set together inside the lock, so other locked
                    ' readers see either both changed or neither.
                    CurCodeStatistics.SessionClocks(SessionClockToStart).StartDT = CurDTonline.GetOnlineDateTime(True, True, 2, Me.UseOnlyWebPageForDateTime)
                    CurCodeStatistics.SessionClocks(SessionClockToStart).IsClockRunning = True
                Else
                    Me.ErrorMessage = "StartSessionClock : " & "Προσπάθεια έναρξης του SessionClock " & SessionClockToStart.ToString & " ενώ αυτό ήδη λειτουργεί."
                End If
            End SyncLock
        Catch ex As Exception
            Me.ErrorMessage = "StartSessionClock : " & ex.Message
        End Try
    End Sub

    'Χρησιμοποίησε ενημέρωση πριν τυχόν ενημέρωση δεδομένων..
    'Στοχοθετημένη ενημέρωση πάνω στο SessionClockToUpdate
    Private Sub UpdateInfoFromSessionClock(ByVal SessionClockToUpdate As SessionClocks)
        ' Adds the whole seconds since the clock's StartDT to the UsageSessionInfo counter named
        ' by the clock's AssociatedWith, then moves StartDT to now, so repeated calls never count
        ' a second twice. Example: StartDT 10:00:00 and now 10:00:45 adds 45 and sets StartDT to
        ' 10:00:45. A later call at 10:01:00 adds only 15. A stopped clock changes nothing.
        Try

            SyncLock Me
                Dim numSeconds As Int32

                If CurCodeStatistics.SessionClocks(SessionClockToUpdate).IsClockRunning Then
                    Dim CurDTonline As New onlineDateTime
                    Dim DTnow As Date = CurDTonline.GetOnlineDateTime(True, True, 2, Me.UseOnlyWebPageForDateTime)
                    ' Math.Abs turns a negative difference, such as an online time earlier than
                    ' StartDT, into a positive count that is still added.
                    numSeconds = Math.Abs(DateDiff(DateInterval.Second, CurCodeStatistics.SessionClocks(SessionClockToUpdate).StartDT, DTnow))
                    'Θέλει Reset το StartDT σ΄ αυτή την περίπτωση σ' ένα Lock..
                    CurCodeStatistics.SessionClocks(SessionClockToUpdate).StartDT = DTnow
                    CurCodeStatistics.UsageSessionInfo(CurCodeStatistics.SessionClocks(SessionClockToUpdate).AssociatedWith) += numSeconds
                End If

            End SyncLock
        Catch ex As Exception
            Me.ErrorMessage = "UpdateInfoFromSessionClock : " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Ends a clock in two steps: first the elapsed seconds are added through
    ''' UpdateInfoFromSessionClock, then StartDT is cleared and the running flag dropped. Ending a
    ''' clock that is not running adds nothing but still resets it.
    ''' </summary>
    Public Sub EndSessionClock(ByVal SessionClockToEnd As SessionClocks)

        'Πρόσθεσε όσους seconds χρεώνονται στο SessionInfo Container..
        UpdateInfoFromSessionClock(SessionClockToEnd)

        SyncLock Me
            CurCodeStatistics.SessionClocks(SessionClockToEnd).StartDT = Nothing
            CurCodeStatistics.SessionClocks(SessionClockToEnd).IsClockRunning = False
        End SyncLock

    End Sub


    ''' <summary>
    ''' Adds directly to one usage counter without any clock; a negative ValueToAdd lowers the
    ''' counter.
    ''' </summary>
    Public Sub AddToSessionInfoProperty(ByVal InfoProperty As SessionInfo, ByVal ValueToAdd As Int32)
        SyncLock Me
            CurCodeStatistics.UsageSessionInfo(InfoProperty) += ValueToAdd
        End SyncLock
    End Sub

    Public Sub SetDebugMode(ByVal DebugMode As Boolean)
        ' The parameter shadows the field, so Me is needed to reach the field.
        Me.DebugMode = DebugMode
    End Sub

    ''' <summary>
    ''' Loads the assembly at dllfullpath and registers it for COM with RegistrationServices,
    ''' returning that call's Boolean result. Any exception, for example a missing file or a
    ''' non-.NET DLL, shows a message box and returns False.
    ''' </summary>
    Public Function RegisterComDLL(ByVal dllfullpath As String) As Boolean
        Try
            Dim objRegSrv As New System.Runtime.InteropServices.RegistrationServices
            Dim iasm As Reflection.Assembly = Reflection.Assembly.LoadFile(dllfullpath)
            Return objRegSrv.RegisterAssembly(iasm, System.Runtime.InteropServices.AssemblyRegistrationFlags.None)
        Catch ex As Exception
            RegisterComDLL = False
            MsgBox("RegisterComDLL : " & ex.Message)
        End Try
    End Function


#End Region

#Region "Module Block III"

    'Επιστροφή της Hashtable των παραμέτρων που αποτελούν το Setup του προϊόντος και η εκκίνηση του προγράμματος.
    Public Function sp() As Hashtable
        ' Returns the table itself, not a copy, so changes made by the caller are seen here.
        Return SetupParams
    End Function

    'Συνάρτηση που επιστρέφει την SetUp Family GP Params
    Public Function GPParams() As Hashtable
        ' Same shared-reference behaviour as sp(), for the GPApp_Params table.
        Return GPApp_Params
    End Function


    'Επιστροφή της παραμέτρου που ελέγχει αν οι παράμετροι του προϊόντος φορτώθηκαν σωστά.
    Public Function ProductParamsLoadedOk() As Boolean
        ' Only reports the flag; it does not reload or check anything.
        ProductParamsLoadedOk = ProductParamsLoadedOk_
    End Function

    'Επιστροφή του Βασικού αντικείμενου του Setup,Execute Προϊόντος
    Public Function myProductLauncher() As ProductLauncher
        ' Returns the same launcher instance that SelectAvailableProduct depends on.
        myProductLauncher = mypl
    End Function

    'Συνάρτηση που επιστρέφει το όριο KB που επιτρέπεται από την άδεια του ProductCode.
    Public Function CodeKBLimit() As Int32
        ' Only reports the stored limit; nothing in this class assigns it.
        CodeKBLimit = CodeKBLimit_
    End Function

    'Συνάρτηση που επιστρέφει το πλήθος των εγγραφών του πίνακα tblProductCodesSessions για το συγκεκριμένο ProductCode
    Public Function GetProductCodeSessionsCount() As Int32
        ' -1 is the failure value. It survives when the query reports an error, recorded in
        ' ErrorMessage, or when an exception raises a message box. Otherwise the result is the
        ' number of session rows found.
        GetProductCodeSessionsCount = -1

        Try
            Dim sqlError As String = ""
            ' Only IDs are fetched, and the count is taken from the returned row count rather than
            ' from a SQL COUNT.
            Dim sqlSelProductCodeSessionsCount As String = "SELECT `ID` FROM `tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = " & ProductCodeIDAssigned

            Dim drProductCodeSessions As DataTable = myServer.GetDataTable(sqlSelProductCodeSessionsCount, Nothing, sqlError, False, -1, False, Nothing, Nothing)

            If sqlError = "" Then
                GetProductCodeSessionsCount = drProductCodeSessions.Rows.Count
            Else
                ErrorMessage = "GetProductCodeSessionsCount : " & sqlError
            End If

        Catch ex As Exception
            MsgBox("GetProductCodeSessionsCount(x) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

#End Region

End Class
