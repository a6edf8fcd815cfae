Imports System.IO.Ports
Imports ExportSELLOUT.fendalia.common


Namespace Manager
''' <summary>
''' Process-wide settings store: every field is Shared, so there is one copy of each option for the
''' whole application. caricaImpostazioni fills the fields from ConfigurationFiles\Generale.xml
''' under the executable's folder and must run before any getter is used; until then strings are
''' Nothing, numbers 0 and flags False. Each persisting setter writes its key to that file first and
''' only then updates the field, so a failed write leaves the cached value unchanged. The XML key
''' written by a setter must stay identical to the key read in caricaImpostazioni, or a saved value
''' is silently replaced by the default on the next load. Several keys differ from their property
''' names and are noted where they occur.
''' </summary>
Public Class CFGManager
    ''' <summary>
    ''' Backs TempiEsecuzione, whose setter changes only this field. The flag that is actually
    ''' persisted under key TempiDiEsecuzione is held separately in mTempiDiEsecuzione.
    ''' </summary>
    Private Shared mTempiEsecuzione As Boolean
    ''' <summary>
    ''' Backs Modalita, a free-text mode string. Nothing in this class limits it to particular
    ''' values, so any text written through the setter is saved and reloaded unchanged.
    ''' </summary>
    Private Shared mModalita As String
    ''' <summary>
    ''' Backs DicituraPrivacy. It is among the last values caricaImpostazioni reads, just after the
    ''' ChiediNoteArticoli list and before the activation key.
    ''' </summary>
    Private Shared mDicituraPrivacy As String
    ''' <summary>
    ''' Backs TipoDB. It is held as text rather than as an enumeration, so a misspelled value is
    ''' stored exactly as given and nothing here rejects it.
    ''' </summary>
    Private Shared mTipoDB As String
    ''' <summary>
    ''' Backs IDNegozio. Being a String, it keeps leading zeros and letters exactly as they appear
    ''' in the file.
    ''' </summary>
    Private Shared mIDNegozio As String
    Private Shared mDefaultUser As Boolean
    ''' <summary>
    ''' Backs CodiceClienteWeb. After a load it is an empty string rather than Nothing even when the
    ''' key is absent, because the loader supplies "" as the fallback.
    ''' </summary>
    Private Shared mCodiceClienteWeb As String
    ''' <summary>
    ''' Backs FilesSrcPath as plain text. The load default ends with a backslash, but the setter
    ''' adds or checks no separator, so a path saved without one is kept that way.
    ''' </summary>
    Private Shared mFilesSrcPath As String
    ''' <summary>
    ''' Backs FilesDestPath; like FilesSrcPath, the setter stores the path exactly as given, with no
    ''' trailing separator added and no check that the folder exists.
    ''' </summary>
    Private Shared mFilesDestPath As String
    ''' <summary>
    ''' Backs FTPPath, written and read under the key FTPPath.
    ''' </summary>
    Private Shared mFTPPath As String
    ''' <summary>
    ''' Backs FTPPassword. The setter passes the value to SetSetting unchanged under key
    ''' FTPPassword, and the getter returns the same cached text.
    ''' </summary>
    Private Shared mFTPPassword As String
    ''' <summary>
    ''' Lower barcode length. It is exposed as LunghezzaMinBarcode but saved and loaded under the
    ''' key LunghezzaBarcode, so a search of the file for the property name finds nothing.
    ''' </summary>
    Private Shared mLunghezzaMinBarcode As Integer
    ''' <summary>
    ''' Upper barcode length. Neither this setter nor LunghezzaMinBarcode compares the two values,
    ''' so keeping the minimum at or below the maximum is left to the caller.
    ''' </summary>
    Private Shared mLunghezzaMaxBarcode As Integer
    ''' <summary>
    ''' Backs BarcodeEAN, a single flag that caricaImpostazioni reads right after the two barcode
    ''' lengths.
    ''' </summary>
    Private Shared mBarcodeEAN As Boolean
    ''' <summary>
    ''' Lower bound of the article-code length pair, exposed as LunghezzaMinCodiceArticolo and
    ''' stored under the key LunghezzaCodiceArticolo.
    ''' </summary>
    Private Shared mLunghezzaMinCodiceArticolo As Integer
    ''' <summary>
    ''' Upper bound of the article-code length pair. As with the barcode pair, no code here keeps it
    ''' at or above the minimum.
    ''' </summary>
    Private Shared mLunghezzaMaxCodiceArticolo As Integer
    ''' <summary>
    ''' Backs MaxQtaRiga as an Integer, so the stored text must convert to a whole number within the
    ''' Integer range when it is loaded.
    ''' </summary>
    Private Shared mMaxQtaRiga As Integer
    ''' <summary>
    ''' Backs MaxPrezzoRiga. It is a Decimal while MaxQtaRiga is an Integer, so only the price limit
    ''' can hold a fractional value.
    ''' </summary>
    Private Shared mMaxPrezzoRiga As Decimal
    ''' <summary>
    ''' Backs LunghezzaMinimaFidelityCardElverix; the field and its XML key MinLenFCBen share a name
    ''' that differs from the property.
    ''' </summary>
    Private Shared mMinLenFCBen As Integer
    ''' <summary>
    ''' Backs LunghezzaMinimaBuoniElverix, stored under the key MinLenBSBen.
    ''' </summary>
    Private Shared mMinLenBSBen As Integer
    ''' <summary>
    ''' Backs ScontoBuoniElverix under key ScontoBSBen. Its load default is negative, unlike every
    ''' other discount field here, whose defaults are zero or positive.
    ''' </summary>
    Private Shared mScontoBSBen As Decimal
    ''' <summary>
    ''' Backs MaxAcquistoBuoniElverix under key MaxAcquistoBSBen; a Decimal like the other money
    ''' limits in this class.
    ''' </summary>
    Private Shared mMaxAcquistoBSBen As Decimal
    Private Shared mViewSystemLog As Boolean
    ''' <summary>
    ''' Backs CassaPredefinita as an Integer. A missing key and an explicitly saved 0 give the same
    ''' value, so callers cannot tell the two apart.
    ''' </summary>
    Private Shared mCassaPredefinita As Integer
    ''' <summary>
    ''' Backs StagioneCorrente as text. The empty load default and a saved empty string look
    ''' identical to callers.
    ''' </summary>
    Private Shared mStagioneCorrente As String
    ''' <summary>
    ''' Backs OperatorePredefinito; as with CassaPredefinita, a missing key and a saved 0 cannot be
    ''' told apart.
    ''' </summary>
    Private Shared mOperatorePredefinito As Integer
    ''' <summary>
    ''' First of three preset discount values. Each is a Decimal stored under its own key, Sconto1,
    ''' Sconto2 or Sconto3, so a file may hold any subset of them.
    ''' </summary>
    Private Shared mSconto1 As Decimal
    ''' <summary>
    ''' Second preset discount. Its load default lies between those of Sconto1 and Sconto3, but once
    ''' values are saved nothing keeps the three in ascending order.
    ''' </summary>
    Private Shared mSconto2 As Decimal
    ''' <summary>
    ''' Third preset discount, with the largest of the three load defaults.
    ''' </summary>
    Private Shared mSconto3 As Decimal
    Private Shared mGiorniRicercaResi As Integer
    Private Shared mFasciaPrezzo As Integer
    ''' <summary>
    ''' Backs DecimaliInPrezzo and pairs with mTroncaDecimali. Totals use the separate pair
    ''' mDecimaliInPrezzoTotale and mTroncaDecimaliPrezzoTotale.
    ''' </summary>
    Private Shared mDecimaliInPrezzo As Integer
    Private Shared mTroncaDecimali As Boolean
    ''' <summary>
    ''' Counterpart of mDecimaliInPrezzo for totals. The two are saved under separate keys and can
    ''' be changed independently.
    ''' </summary>
    Private Shared mDecimaliInPrezzoTotale As Integer
    Private Shared mTroncaDecimaliPrezzoTotale As Boolean
    ''' <summary>
    ''' First stock threshold, an Integer. It and mSoglia2AvvisoGiacenza are saved separately, and
    ''' no code here orders one against the other.
    ''' </summary>
    Private Shared mSogliaAvvisoGiacenza As Integer
    Private Shared mSoglia2AvvisoGiacenza As Integer
    Private Shared mEmettiScontrinoFiscale As Boolean
    Private Shared mChiediImporto As Boolean
    Private Shared mChiediDatiPagamento As Boolean
    Private Shared mSuddividiImportoPagamento As Boolean
    ''' <summary>
    ''' First of four payment-type flags, POS, CARTA, ASSEGNO and ALTRO. Each is saved under a key
    ''' equal to its property name, and any combination can be stored, including all four off.
    ''' </summary>
    Private Shared mTipoPagamentoPOS As Boolean
    Private Shared mTipoPagamentoCARTA As Boolean
    Private Shared mTipoPagamentoASSEGNO As Boolean
    Private Shared mTipoPagamentoALTRO As Boolean
    Private Shared mChiediOperatore As Boolean
    Private Shared mLeggiDatiDaCassa As Boolean
    ''' <summary>
    ''' Backs AbilitaCardNegozio, but both the setter and the loader use the key
    ''' MostraCampoCodiceCard.
    ''' </summary>
    Private Shared mAbilitaCardNegozio As Boolean
    ''' <summary>
    ''' Backs AbilitaBuoniNegozio, stored under the key AbilitaBuonoScontoNegozio.
    ''' </summary>
    Private Shared mAbilitaBuoniNegozio As Boolean
    ''' <summary>
    ''' Backs LunghezzaMinimaBuoniNegozio under key MinLenBSNeg. The three BSNeg fields mirror the
    ''' three BSBen fields above but are read in a different block of caricaImpostazioni.
    ''' </summary>
    Private Shared mMinLenBSNeg As Integer
    ''' <summary>
    ''' Backs ScontoBuoniNegozio under key ScontoBSNeg, a Decimal.
    ''' </summary>
    Private Shared mScontoBSNeg As Decimal
    ''' <summary>
    ''' Backs MaxAcquistoBuoniNegozio under key MaxAcquistoBSNeg, a Decimal.
    ''' </summary>
    Private Shared mMaxAcquistoBSNeg As Decimal
    ''' <summary>
    ''' Backs AbilitaSyncFCBen. It is one of three sync switches, with AbilitaSyncBSBen and
    ''' AbilitaSyncBen, each kept under its own key.
    ''' </summary>
    Private Shared mAbilitaSyncFCBen As Boolean
    Private Shared mAbilitaSyncBSBen As Boolean
    ''' <summary>
    ''' Backs PrefissoFidelityCardElverix under key PrefissoFCBen. Being text, a prefix that ends in
    ''' a dot keeps the dot.
    ''' </summary>
    Private Shared mPrefissoFCBen As String
    Private Shared mMultiscontrini As Boolean
    Private Shared mAvvisaStagioneNonCorrente As Boolean
    Private Shared mChiediStagionePL As Boolean
    Private Shared mChiediStagioneTR As Boolean
    Private Shared mChiediStampaAlSalvaBolla As Boolean
    Private Shared mModificaArticoliDaOrdine As Boolean
    ''' <summary>
    ''' Backs NrTentativiLetturaBarcode as an Integer count.
    ''' </summary>
    Private Shared mNrTentativiLetturaBarcode As Integer
    ''' <summary>
    ''' Backs IVA as a Decimal, so it can hold a rate with a fractional part.
    ''' </summary>
    Private Shared mIVA As Decimal
    ''' <summary>
    ''' Backs CodiceIVAOmaggi. The field name is shorter than the property, but the key matches the
    ''' property, and the value is a text code rather than a number like mIVA.
    ''' </summary>
    Private Shared mCodIVAOmaggi As String
    Private Shared mRaggruppaBolle As Boolean
    Private Shared mDettaglioStampaBolle As String
    ''' <summary>
    ''' Backs OrdinamentoStampaBolle as one string. Its default separates names with a comma and a
    ''' space, so splitting "Articolo, Taglia" on commas alone gives "Articolo" and " Taglia" with a
    ''' leading space.
    ''' </summary>
    Private Shared mOrdinamentoStampaBolle As String
    Private Shared mScaricaBollaAlCosto As Boolean
    ''' <summary>
    ''' Backs SogliaReportStatVenduto as a Decimal, while the similarly named stock thresholds above
    ''' are Integers.
    ''' </summary>
    Private Shared mSogliaReportStatVenduto As Decimal
    Private Shared mSogliaReportRiordino As Decimal
    ''' <summary>
    ''' Backs IDProcesso. It is a Decimal rather than an Integer, so it can hold values beyond the
    ''' Integer range.
    ''' </summary>
    Private Shared mIDProcesso As Decimal
    Private Shared mAbilitaImportExport As Boolean
    Private Shared mcnnWeb As String
    ''' <summary>
    ''' Backs AbilitaSyncBen. The fields that follow hold three FTP groups, SyncBen, SyncFCBen and
    ''' SyncBenFTP_PRIRIMEX, each with its own path, user and password.
    ''' </summary>
    Private Shared mAbilitaSyncBen As Boolean
    Private Shared mSyncBenFTPPath As String
    Private Shared mSyncFCBenFTPPath As String
    ''' <summary>
    ''' Path of the _PRIRIMEX group. Unlike the SyncBen and SyncFCBen groups, this group has no
    ''' prefix field.
    ''' </summary>
    Private Shared mSyncBenFTP_PRIRIMEXPath As String
    Private Shared mSyncBenFTPFolder As String
    Private Shared mSyncFCBenFTPFolder As String
    Private Shared mSyncBenFTP_PRIRIMEXFolder As String
    ''' <summary>
    ''' A folder setting with no path, user or password field of its own; it is saved and loaded
    ''' under a key equal to its property name.
    ''' </summary>
    Private Shared mSyncFCBenFTP_PRIRIMEXFolder As String
    Private Shared mSyncBenFTPUser As String
    Private Shared mSyncFCBenFTPUser As String
    Private Shared mSyncBenFTP_PRIRIMEXUser As String
    Private Shared mSyncBenFTPPsw As String
    Private Shared mSyncFCBenFTPPsw As String
    Private Shared mSyncBenFTP_PRIRIMEXPsw As String
    ''' <summary>
    ''' Prefix for the SyncBen group. The SyncFCBen group keeps its own prefix in
    ''' mSyncFCBenFTPPrefisso.
    ''' </summary>
    Private Shared mSyncBenFTPPrefisso As String
    Private Shared mSyncFCBenFTPPrefisso As String
    Private Shared mAutoFTP As Boolean
    ''' <summary>
    ''' Backs TempiDiEsecuzione, the persisted twin of mTempiEsecuzione. Both are filled from the
    ''' same key when settings are loaded.
    ''' </summary>
    Private Shared mTempiDiEsecuzione As Boolean
    ''' <summary>
    ''' Backs SogliaPrezzoBloccoClient, a Decimal threshold that sits beside the flag
    ''' mChiediPrezzoBloccoClient. The two are saved under separate keys.
    ''' </summary>
    Private Shared mSogliaPrezzoBloccoClient As Decimal
    Private Shared mChiediPrezzoBloccoClient As Boolean
    ''' <summary>
    ''' Backs EscludiPromoDaVendita, stored under the shorter key EscludiPromo.
    ''' </summary>
    Private Shared mEscludiPromo As Boolean
    Private Shared mTimeoutConnessioneCassa As Integer
    ''' <summary>
    ''' Backs COMPorta as an Integer. Nothing in this class turns it into a port name, so callers
    ''' build that name themselves.
    ''' </summary>
    Private Shared mCOMPorta As Integer
    Private Shared mCOMVelocita As Integer
    Private Shared mCOMParita As Integer
    Private Shared mCOMStop As Integer
    ''' <summary>
    ''' Backs COMDataBits. Unlike parity and stop bits, it has no converting property, so the
    ''' Integer is handed out as it is.
    ''' </summary>
    Private Shared mCOMDataBits As Integer
    ''' <summary>
    ''' Backs TipoCassa, an Integer selector with no mapping property in this class.
    ''' </summary>
    Private Shared mTipoCassa As Integer
    Private Shared mMillisecondiAttesaCustom As Integer
    Private Shared mByteBufferCustom As Integer
    Private Shared mChiudiScontrino As Boolean
    Private Shared mControllaTotaleCassa As Boolean
    Private Shared mRptGiacenzaClient As Boolean
    Private Shared mRptOrdinatoGiacenzaClient As Boolean
    Private Shared mRptCostoVenduto As Boolean
    Private Shared mRptGiacenzaNegativa As Boolean
    ''' <summary>
    ''' Backs RptTimeoutComandoSql, stored under the key RptCmdTimeoutMs.
    ''' </summary>
    Private Shared mRptTimeoutComandoSql As Integer
    Private Shared mNuovoArticoloDaScontrino As Boolean
    Private Shared mGiorniDiSincronizzazione As Integer
    Private Shared mBeepSuInserimentoArticoliInScontrino As Boolean
    Private Shared mBeepSuRichiestaPrezzo As Boolean
    Private Shared mBeepSuRichiestaTagliaColore As Boolean
    ''' <summary>
    ''' Backs ActivationKey as a Long. The loader parses it with Long.TryParse rather than by
    ''' implicit conversion, so bad text cannot stop the load.
    ''' </summary>
    Private Shared mActivationKey As Long
    ''' <summary>
    ''' In-memory flag behind Activated. There is no key for it in the file.
    ''' </summary>
    Private Shared mActivated As Boolean
    Private Shared mMaxSalvataggi As Integer
    Private Shared mModuloInventario As Boolean
    Private Shared mSommaQtaInventariate As Boolean
    Private Shared mBloccaDescrizione As Boolean
    ''' <summary>
    ''' Backs CartellaInputCassaFiscale; it and the output folder below are plain text with relative
    ''' defaults.
    ''' </summary>
    Private Shared mCartellaInputCassaFiscale As String
    Private Shared mCartellaOutputCassaFiscale As String
    ''' <summary>
    ''' Backs EseguibileCassa, a path to an executable kept as text. No existence check is made when
    ''' it is saved or loaded.
    ''' </summary>
    Private Shared mEseguibileCassa As String
    Private Shared mEscludiUltimaPLInventario As Boolean
    Private Shared mRaggruppaInventario As Boolean
    Private Shared mModalitaLibri As Boolean
    Private Shared mDisabilitaReparto As Boolean
    Private Shared mDisabilitaGruppo As Boolean
    Private Shared mDisabilitaSesso As Boolean
    Private Shared mDisabilitaFamiglia As Boolean
    Private Shared mDisabilitaTipologia As Boolean
    Private Shared mDisabilitaStagione As Boolean
    ''' <summary>
    ''' Backs DisabilitaNrViaggioPL, stored under the key DisabilitaViaggio.
    ''' </summary>
    Private Shared mDisabilitaViaggio As Boolean
    ''' <summary>
    ''' Backs DisabilitaUscitaOrdine, stored under the key DisabilitaUscita.
    ''' </summary>
    Private Shared mDisabilitaUscita As Boolean
    Private Shared mTagliaDefault As String
    ''' <summary>
    ''' Backs ColoreDefault. It is separate from mColoreDefaultInCreaPLeOrdini, which has its own
    ''' key and its own default.
    ''' </summary>
    Private Shared mColoreDefault As String
    Private Shared mDisabilitaTagliaColore As Boolean
    Private Shared mAbilitaGruppiTaglie As Boolean
    Private Shared mAbilitaBolleToPL As Boolean
    Private Shared mChiediPathBolleToPL As Boolean
    Private Shared mStampaBarcodeInScontrino As Boolean
    Private Shared mMessaggiDebugCassa As Boolean
    Private Shared mCreaPLeOrdini As Boolean
    Private Shared mScontaPL As Boolean
    Private Shared mForzaEsistenzaArticoliInCreaPLeOrdini As Boolean
    Private Shared mForzaStagioneArticoliInCreaPLeOrdini As Boolean
    ''' <summary>
    ''' Backs ColoreDefaultInCreaPLeOrdini. It is independent of mColoreDefault and loads as an
    ''' empty string when its key is absent.
    ''' </summary>
    Private Shared mColoreDefaultInCreaPLeOrdini As String
    Private Shared mQtaDefaultInCreaPLeOrdini As Integer
    Private Shared mMarchioGruppoFamigliaGerarchici As Boolean
    Private Shared mBackupAutomaticoStoricizzazione As Boolean
    Private Shared mRichiediBarcode As Boolean
    Private Shared mIDArticoloDaBarcode As Boolean
    Private Shared mPathBackupStoricizzazione As String
    Private Shared mRipulisciDaArticoliNonUsati As Boolean
    Private Shared mFileEtichettaBarcode As String
    Private Shared mAbilitaStampeBarcode As Boolean
    ''' <summary>
    ''' Backs StagioneCommercialeDaStgArticolo. The key GestioneArticoliconStagione matches this
    ''' field's name rather than the property's.
    ''' </summary>
    Private Shared mGestioneArticoliconStagione As Boolean
    Private Shared mApriCassettoFineScontrino As Boolean
    Private Shared mAbilitaStatisticheScontrino As Boolean
    Private Shared mVisualizzaPunti As Boolean
    ''' <summary>
    ''' Backs EuroPerPunto as a Decimal. The loader converts the text it reads with CDec.
    ''' </summary>
    Private Shared mEuroPerPunto As Decimal
    Private Shared mChiediStagioneArticoli As Boolean
    Private Shared mStampaScontrinoSupplementare As Boolean
    Private Shared mStampaScontrinoAggiuntivo As Boolean
    Private Shared mStampaBarcodeGrafico As Boolean
    Private Shared mCassaOlivettiLineeOutput As Integer
    Private Shared mStampaDirettamenteEtichette As Boolean
    Private Shared mDeduzioniConSconti As Boolean
    ''' <summary>
    ''' Backs StampanteEtichette, a printer name held as text.
    ''' </summary>
    Private Shared mStampanteEtichette As String
    Private Shared mTipoBarcode As Integer
    Private Shared mRecapitoTelefono As String
    Private Shared mRecapitoMail As String
    Private Shared mChiediNDocOrigineFattura As Boolean
    Private Shared mChiediStampaAlSalvaFattura As Boolean
    Private Shared mAbilitaFatture As Boolean
    Private Shared mSyncSitoWeb As Boolean
    Private Shared mTipoStampaContinuativi As Integer
    ''' <summary>
    ''' Backs TestataScontrinoAggiuntivo. The text may contain line breaks, as its load default
    ''' does.
    ''' </summary>
    Private Shared mTestataScontrinoAggiuntivo As String
    Private Shared mNomeStampanteScontrinoAggiuntivo As String
    Private Shared mLunghezzaMassimaTestoStampanteAggiuntiva As Integer
    Private Shared mIntervalloAttesaStampanteAggiuntiva As Integer
    Private Shared mNumeroScontriniStampanteAggiuntiva As Integer
    ''' <summary>
    ''' Holds the extension exactly as stored. The property adds a leading dot when the text lacks
    ''' one, so the field and the property can differ by that dot.
    ''' </summary>
    Private Shared mEstensioneFileFigurini As String
    Private Shared mPathFileFigurini As String
    Private Shared mImportAnagrafica As Boolean
    Private Shared mEsportaRecorsetStampaInTxt As Boolean
    ''' <summary>
    ''' Backs EsportaRecorsetStampaInTxtNomeFile, a file path whose load default lies in the root of
    ''' drive C.
    ''' </summary>
    Private Shared mEsportaRecorsetStampaInTxtNomeFile As String

    ''' <summary>
    ''' Backs CnnImportAnagrafica. Every field from here to mCnnImportDaXLS is free text saved under
    ''' a key equal to its property name.
    ''' </summary>
    Private Shared mCnnImportAnagrafica As String
    ''' <summary>
    ''' First of twelve import query texts, from Articoli to Stagione. Each is kept and saved as its
    ''' own string under its own key.
    ''' </summary>
    Private Shared mQryImportArticoli As String
    Private Shared mQryImportTaglie As String
    Private Shared mQryImportColori As String
    Private Shared mQryImportMarchi As String
    Private Shared mQryImportReparti As String
    Private Shared mQryImportSesso As String
    Private Shared mQryImportGruppo As String
    Private Shared mQryImportFamiglia As String
    Private Shared mQryImportFascia As String
    Private Shared mQryImportTipologia As String
    Private Shared mQryImportUscita As String
    Private Shared mQryImportStagione As String
    Private Shared mCnnImportDaXLS As String
    ''' <summary>
    ''' Backs OPOSNomeStampante, a printer name. Its default text differs from the
    ''' StampanteEtichette default, so the two cannot be compared to detect "no printer" in the same
    ''' way.
    ''' </summary>
    Private Shared mOPOSNomeStampante As String
    ''' <summary>
    ''' Backs ChiediNoteArticoli, the only collection-valued setting here. It is saved as one
    ''' comma-joined string and rebuilt by splitting that string.
    ''' </summary>
    Private Shared mChiediNoteArticoli As List(Of String)
    Private Shared mStoricoBolleCostoeCostoScontato As Boolean
    Private Shared mStampaStringaFinaleScontrinoFiscale As Boolean
    ''' <summary>
    ''' A length kept as a String, so a non-numeric value can be stored and loaded without error
    ''' here; conversion happens wherever callers use it.
    ''' </summary>
    Private Shared mLunghezzaStringaFinaleScontrinoFiscale As String
    Private Shared mStringaFinaleScontrinoFiscale As String
    Private Shared mStampaStringaInizialeScontrinoNonFiscale As Boolean
    ''' <summary>
    ''' Kept as a String, like the final-string length above.
    ''' </summary>
    Private Shared mLunghezzaStringaInizialeScontrinoNonFiscale As String
    Private Shared mStringaInizialeScontrinoNonFiscale As String
    ''' <summary>
    ''' Backs calcolaCMPperTagliaColore, stored under the key CalcolaCMPperTagliaColore with a
    ''' capital C.
    ''' </summary>
    Private Shared mCalcolaCMPperTagliaColore As Boolean
    Private Shared mNumeroContatoreBollaProgressivoInclusiEliminati As Boolean
    Private Shared mInterfacciaTouch As Boolean
    Private Shared mAbilitaScontoSoloDaServer As Boolean
    Private Shared mElaborazioneCassaSemplice As Boolean
    Private Shared mSyncBenByTool As Boolean
    ''' <summary>
    ''' Backs SyncBenByToolPath, the last setting caricaImpostazioni reads before it drops its
    ''' reader.
    ''' </summary>
    Private Shared mSyncBenByToolPath As String

    Public Shared Property TempiEsecuzione() As Boolean
        Get
            ' Returns the in-memory flag. After a load it equals TempiDiEsecuzione until either
            ' setter is called.
            Return mTempiEsecuzione
        End Get
        Set(ByVal Value As Boolean)
            ' Held in memory only, with no file write. The persisted value comes from key
            ' TempiDiEsecuzione at the next caricaImpostazioni.
            mTempiEsecuzione = Value
        End Set
    End Property

    Public Shared Property DicituraPrivacy() As String
        Get
            ' Getters never touch the file. They return whatever caricaImpostazioni or the last
            ' setter call left in the field.
            Return mDicituraPrivacy
        End Get
        Set(ByVal Value As String)
            ' Each setter opens its own XMLFileConfig on this fixed path, relative to the
            ' executable's folder. A change in the file's location must be made in every setter
            ' and in caricaImpostazioni.
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The key is written before the field is updated. If SetSetting throws, the cached
            ' value keeps its previous state and the in-memory value never runs ahead of the file.
            lXMLFileConfig.SetSetting("DicituraPrivacy", Value)
            mDicituraPrivacy = Value
            ' Only drops the local reference; the field has already been updated.
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property Modalita() As String
        Get
            Return mModalita
        End Get
        Set(ByVal Value As String)
            ' A new XMLFileConfig is created for every save, and no instance is kept between
            ' calls.
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' caricaImpostazioni reads this key with default "SERVER".
            lXMLFileConfig.SetSetting("Modalita", Value)
            mModalita = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TipoDB() As String
        Get
            Return mTipoDB
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "SQL2005".
            lXMLFileConfig.SetSetting("TipoDB", Value)
            mTipoDB = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'IDNegozio
    Public Shared Property IDNegozio() As String
        Get
            Return mIDNegozio
        End Get
        Set(ByVal Value As String)
            ' Shares its load default text with Modalita, so a file with neither key gives both
            ' the same value.
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "SERVER", the same text as the Modalita default.
            lXMLFileConfig.SetSetting("IDNegozio", Value)
            mIDNegozio = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property DefaultUser() As Boolean
        Get
            Return mDefaultUser
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DefaultUser", Value)
            mDefaultUser = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property CodiceClienteWeb() As String
        Get
            Return mCodiceClienteWeb
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("CodiceClienteWeb", Value)
            mCodiceClienteWeb = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property FilesSrcPath() As String
        Get
            Return mFilesSrcPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is a fixed folder on drive C that ends with a backslash.
            lXMLFileConfig.SetSetting("FilesSrcPath", Value)
            mFilesSrcPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property FilesDestPath() As String
        Get
            Return mFilesDestPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is also a fixed folder ending with a backslash.
            lXMLFileConfig.SetSetting("FilesDestPath", Value)
            mFilesDestPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property FTPPath() As String
        Get
            Return mFTPPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key FTPPath, the same name the loader reads. When the key is absent, the loader
            ' falls back to a fixed FTP address.
            lXMLFileConfig.SetSetting("FTPPath", Value)
            mFTPPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property FTPPassword() As String
        Get
            Return mFTPPassword
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Passed to SetSetting unchanged under key FTPPassword, and read back under the same
            ' key.
            lXMLFileConfig.SetSetting("FTPPassword", Value)
            mFTPPassword = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property LunghezzaMinBarcode() As Integer
        Get
            Return mLunghezzaMinBarcode
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Written under key LunghezzaBarcode, not LunghezzaMinBarcode; the loader reads the
            ' same key, with default 13.
            lXMLFileConfig.SetSetting("LunghezzaBarcode", Value)
            ' The field name follows the property, while the key written just above follows the
            ' older name LunghezzaBarcode.
            mLunghezzaMinBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property LunghezzaMaxBarcode() As Integer
        Get
            Return mLunghezzaMaxBarcode
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 13, equal to the minimum's default.
            lXMLFileConfig.SetSetting("LunghezzaMaxBarcode", Value)
            mLunghezzaMaxBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property BarcodeEAN() As Boolean
        Get
            Return mBarcodeEAN
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("BarcodeEAN", Value)
            mBarcodeEAN = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'LunghezzaMinimaCodiceArticolo
    Public Shared Property LunghezzaMinCodiceArticolo() As Integer
        Get
            Return mLunghezzaMinCodiceArticolo
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Written under key LunghezzaCodiceArticolo, the key the loader reads for the minimum,
            ' with default 9.
            lXMLFileConfig.SetSetting("LunghezzaCodiceArticolo", Value)
            mLunghezzaMinCodiceArticolo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property LunghezzaMaxCodiceArticolo() As Integer
        Get
            Return mLunghezzaMaxCodiceArticolo
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 9, equal to the minimum's default.
            lXMLFileConfig.SetSetting("LunghezzaMaxCodiceArticolo", Value)
            mLunghezzaMaxCodiceArticolo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    Public Shared Property MaxQtaRiga() As Integer
        Get
            Return mMaxQtaRiga
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 10000.
            lXMLFileConfig.SetSetting("MaxQtaRiga", Value)
            mMaxQtaRiga = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property MaxPrezzoRiga() As Decimal
        Get
            Return mMaxPrezzoRiga
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 10000, the same figure as MaxQtaRiga.
            lXMLFileConfig.SetSetting("MaxPrezzoRiga", Value)
            mMaxPrezzoRiga = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    Public Shared Property LunghezzaMinimaFidelityCardElverix() As Integer
        Get
            ' Reads mMinLenFCBen, whose name matches the XML key rather than this property.
            Return mMinLenFCBen
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MinLenFCBen, named after the field rather than the property; loaded with default
            ' 10.
            lXMLFileConfig.SetSetting("MinLenFCBen", Value)
            mMinLenFCBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property LunghezzaMinimaBuoniElverix() As Integer
        Get
            ' Reads mMinLenBSBen, whose name matches the key MinLenBSBen.
            Return mMinLenBSBen
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MinLenBSBen; loaded with default 10.
            lXMLFileConfig.SetSetting("MinLenBSBen", Value)
            mMinLenBSBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ScontoBuoniElverix() As Decimal
        Get
            ' Reads mScontoBSBen, which can be negative, as its load default is.
            Return mScontoBSBen
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key ScontoBSBen; the loader default "-0,30" depends on the culture's decimal
            ' separator.
            lXMLFileConfig.SetSetting("ScontoBSBen", Value)
            mScontoBSBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property MaxAcquistoBuoniElverix() As Decimal
        Get
            ' Reads mMaxAcquistoBSBen, stored under key MaxAcquistoBSBen.
            Return mMaxAcquistoBSBen
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MaxAcquistoBSBen; loaded with default 10.
            lXMLFileConfig.SetSetting("MaxAcquistoBSBen", Value)
            mMaxAcquistoBSBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ViewSystemLog() As Boolean
        Get
            Return mViewSystemLog
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ViewSystemLog", Value)
            mViewSystemLog = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property CassaPredefinita() As Integer
        Get
            Return mCassaPredefinita
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("CassaPredefinita", Value)
            mCassaPredefinita = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property StagioneCorrente() As String
        Get
            Return mStagioneCorrente
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("StagioneCorrente", Value)
            mStagioneCorrente = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property OperatorePredefinito() As Integer
        Get
            Return mOperatorePredefinito
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("OperatorePredefinito", Value)
            mOperatorePredefinito = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property Sconto1() As Decimal
        Get
            Return mSconto1
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 10; Sconto2 and Sconto3 default to 30 and 50.
            lXMLFileConfig.SetSetting("Sconto1", Value)
            mSconto1 = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property Sconto2() As Decimal
        Get
            Return mSconto2
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 30.
            lXMLFileConfig.SetSetting("Sconto2", Value)
            mSconto2 = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property Sconto3() As Decimal
        Get
            Return mSconto3
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 50.
            lXMLFileConfig.SetSetting("Sconto3", Value)
            mSconto3 = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property GiorniRicercaResi() As Integer
        Get
            Return mGiorniRicercaResi
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 14.
            lXMLFileConfig.SetSetting("GiorniRicercaResi", Value)
            mGiorniRicercaResi = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property FasciaPrezzo() As Integer
        Get
            Return mFasciaPrezzo
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("FasciaPrezzo", Value)
            mFasciaPrezzo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property DecimaliInPrezzo() As Integer
        Get
            Return mDecimaliInPrezzo
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 2.
            lXMLFileConfig.SetSetting("DecimaliInPrezzo", Value)
            mDecimaliInPrezzo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TroncaDecimali() As Boolean
        Get
            Return mTroncaDecimali
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("TroncaDecimali", Value)
            mTroncaDecimali = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property DecimaliInPrezzoTotale() As Integer
        Get
            Return mDecimaliInPrezzoTotale
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 2, separate from DecimaliInPrezzo.
            lXMLFileConfig.SetSetting("DecimaliInPrezzoTotale", Value)
            mDecimaliInPrezzoTotale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TroncaDecimaliPrezzoTotale() As Boolean
        Get
            Return mTroncaDecimaliPrezzoTotale
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("TroncaDecimaliPrezzoTotale", Value)
            mTroncaDecimaliPrezzoTotale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SogliaAvvisoGiacenza() As Integer
        Get
            Return mSogliaAvvisoGiacenza
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("SogliaAvvisoGiacenza", Value)
            mSogliaAvvisoGiacenza = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property Soglia2AvvisoGiacenza() As Integer
        Get
            Return mSoglia2AvvisoGiacenza
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0, the same as the first threshold.
            lXMLFileConfig.SetSetting("Soglia2AvvisoGiacenza", Value)
            mSoglia2AvvisoGiacenza = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property EmettiScontrinoFiscale() As Boolean
        Get
            Return mEmettiScontrinoFiscale
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("EmettiScontrinoFiscale", Value)
            mEmettiScontrinoFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediImporto() As Boolean
        Get
            Return mChiediImporto
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediImporto", Value)
            mChiediImporto = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediDatiPagamento() As Boolean
        Get
            Return mChiediDatiPagamento
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediDatiPagamento", Value)
            mChiediDatiPagamento = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SuddividiImportoPagamento() As Boolean
        Get
            Return mSuddividiImportoPagamento
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("SuddividiImportoPagamento", Value)
            mSuddividiImportoPagamento = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TipoPagamentoPOS() As Boolean
        Get
            Return mTipoPagamentoPOS
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("TipoPagamentoPOS", Value)
            mTipoPagamentoPOS = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TipoPagamentoCARTA() As Boolean
        Get
            Return mTipoPagamentoCARTA
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("TipoPagamentoCARTA", Value)
            mTipoPagamentoCARTA = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TipoPagamentoASSEGNO() As Boolean
        Get
            Return mTipoPagamentoASSEGNO
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("TipoPagamentoASSEGNO", Value)
            mTipoPagamentoASSEGNO = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TipoPagamentoALTRO() As Boolean
        Get
            Return mTipoPagamentoALTRO
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("TipoPagamentoALTRO", Value)
            mTipoPagamentoALTRO = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediOperatore() As Boolean
        Get
            Return mChiediOperatore
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediOperatore", Value)
            mChiediOperatore = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property LeggiDatiDaCassa() As Boolean
        Get
            Return mLeggiDatiDaCassa
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("LeggiDatiDaCassa", Value)
            mLeggiDatiDaCassa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'AbilitaCardNegozio
    Public Shared Property AbilitaCardNegozio() As Boolean
        Get
            ' Returns the flag filled from the key MostraCampoCodiceCard.
            Return mAbilitaCardNegozio
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MostraCampoCodiceCard, not AbilitaCardNegozio; loaded with default False.
            lXMLFileConfig.SetSetting("MostraCampoCodiceCard", Value)
            mAbilitaCardNegozio = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'BuonoSconto
    Public Shared Property AbilitaBuoniNegozio() As Boolean
        Get
            ' Returns the flag filled from the key AbilitaBuonoScontoNegozio.
            Return mAbilitaBuoniNegozio
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key AbilitaBuonoScontoNegozio; loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaBuonoScontoNegozio", Value)
            mAbilitaBuoniNegozio = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'LunghezzaMinimaBuoniNegozio
    Public Shared Property LunghezzaMinimaBuoniNegozio() As Integer
        Get
            ' Reads mMinLenBSNeg, the store counterpart of mMinLenBSBen.
            Return mMinLenBSNeg
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MinLenBSNeg; loaded with default 0.
            lXMLFileConfig.SetSetting("MinLenBSNeg", Value)
            mMinLenBSNeg = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'ScontoBuoniNegozio
    Public Shared Property ScontoBuoniNegozio() As Decimal
        Get
            Return mScontoBSNeg
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key ScontoBSNeg; loaded with default 0.
            lXMLFileConfig.SetSetting("ScontoBSNeg", Value)
            mScontoBSNeg = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'MaxAcquistoBuoniNegozio
    Public Shared Property MaxAcquistoBuoniNegozio() As Decimal
        Get
            Return mMaxAcquistoBSNeg
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MaxAcquistoBSNeg; loaded with default 0.
            lXMLFileConfig.SetSetting("MaxAcquistoBSNeg", Value)
            mMaxAcquistoBSNeg = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AbilitaSyncFCBen() As Boolean
        Get
            Return mAbilitaSyncFCBen
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaSyncFCBen", Value)
            mAbilitaSyncFCBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    Public Shared Property AbilitaSyncBSBen() As Boolean
        Get
            Return mAbilitaSyncBSBen
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaSyncBSBen", Value)
            mAbilitaSyncBSBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property PrefissoFidelityCardElverix() As String
        Get
            ' Returns mPrefissoFCBen, filled from key PrefissoFCBen.
            Return mPrefissoFCBen
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key PrefissoFCBen; loaded with default "B.".
            lXMLFileConfig.SetSetting("PrefissoFCBen", Value)
            mPrefissoFCBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property Multiscontrini() As Boolean
        Get
            Return mMultiscontrini
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key MultiScontrini, with a capital S that the property name lacks. The loader reads
            ' the same spelling, with default False.
            lXMLFileConfig.SetSetting("MultiScontrini", Value)
            mMultiscontrini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property AvvisaStagioneNonCorrente() As Boolean
        Get
            Return mAvvisaStagioneNonCorrente
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("AvvisaStagioneNonCorrente", Value)
            mAvvisaStagioneNonCorrente = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ChiediStagionePL() As Boolean
        Get
            Return mChiediStagionePL
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ChiediStagionePL", Value)
            mChiediStagionePL = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediStagioneTR() As Boolean
        Get
            Return mChiediStagioneTR
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ChiediStagioneTR", Value)
            mChiediStagioneTR = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ChiediStampaAlSalvaBolla() As Boolean
        Get
            Return mChiediStampaAlSalvaBolla
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediStampaAlSalvaBolla", Value)
            mChiediStampaAlSalvaBolla = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ModificaArticoliDaOrdine() As Boolean
        Get
            Return mModificaArticoliDaOrdine
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ModificaArticoliDaOrdine", Value)
            mModificaArticoliDaOrdine = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property NrTentativiLetturaBarcode() As Integer
        Get
            Return mNrTentativiLetturaBarcode
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 2.
            lXMLFileConfig.SetSetting("NrTentativiLetturaBarcode", Value)
            mNrTentativiLetturaBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property IVA() As Decimal
        Get
            Return mIVA
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 21.
            lXMLFileConfig.SetSetting("IVA", Value)
            mIVA = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property CodiceIVAOmaggi() As String
        Get
            ' Returns mCodIVAOmaggi; the field is the only one of the three names that differs.
            Return mCodIVAOmaggi
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key CodiceIVAOmaggi; loaded with default "E21".
            lXMLFileConfig.SetSetting("CodiceIVAOmaggi", Value)
            mCodIVAOmaggi = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property RaggruppaBolle() As Boolean
        Get
            Return mRaggruppaBolle
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("RaggruppaBolle", Value)
            mRaggruppaBolle = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property DettaglioStampaBolle() As String
        Get
            Return mDettaglioStampaBolle
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "Articolo".
            lXMLFileConfig.SetSetting("DettaglioStampaBolle", Value)
            mDettaglioStampaBolle = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property OrdinamentoStampaBolle() As String
        Get
            Return mOrdinamentoStampaBolle
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The default is a comma-separated list of four names beginning with "Articolo".
            lXMLFileConfig.SetSetting("OrdinamentoStampaBolle", Value)
            mOrdinamentoStampaBolle = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ScaricaBollaAlCosto() As Boolean
        Get
            Return mScaricaBollaAlCosto
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ScaricaBollaAlCosto", Value)
            mScaricaBollaAlCosto = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SogliaReportStatVenduto() As Decimal
        Get
            Return mSogliaReportStatVenduto
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 7.
            lXMLFileConfig.SetSetting("SogliaReportStatVenduto", Value)
            mSogliaReportStatVenduto = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SogliaReportRiordino() As Decimal
        Get
            Return mSogliaReportRiordino
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("SogliaReportRiordino", Value)
            mSogliaReportRiordino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property IDProcesso() As Decimal
        Get
            Return mIDProcesso
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Held as Decimal; loaded with default 0.
            lXMLFileConfig.SetSetting("IDProcesso", Value)
            mIDProcesso = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AbilitaImportExport() As Boolean
        Get
            Return mAbilitaImportExport
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaImportExport", Value)
            mAbilitaImportExport = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property cnnWeb() As String
        Get
            Return mcnnWeb
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("cnnWeb", Value)
            mcnnWeb = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    Public Shared Property AbilitaSyncBen() As Boolean
        Get
            Return mAbilitaSyncBen
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaSyncBen", Value)
            mAbilitaSyncBen = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenFTPPath() As String
        Get
            Return mSyncBenFTPPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key SyncBenFTPPath. When it is absent, the loader supplies a fixed host name.
            lXMLFileConfig.SetSetting("SyncBenFTPPath", Value)
            mSyncBenFTPPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    Public Shared Property SyncFCBenFTPPath() As String
        Get
            Return mSyncFCBenFTPPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The same pattern for the SyncFCBen group, which has its own fixed default host.
            lXMLFileConfig.SetSetting("SyncFCBenFTPPath", Value)
            mSyncFCBenFTPPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property SyncBenFTP_PRIRIMEXPath() As String
        Get
            Return mSyncBenFTP_PRIRIMEXPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The key SyncBenFTP_PRIRIMEXPath keeps the underscore in both the setter and the
            ' loader.
            lXMLFileConfig.SetSetting("SyncBenFTP_PRIRIMEXPath", Value)
            mSyncBenFTP_PRIRIMEXPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenFTPFolder() As String
        Get
            Return mSyncBenFTPFolder
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "/In/", with slashes on both sides.
            lXMLFileConfig.SetSetting("SyncBenFTPFolder", Value)
            mSyncBenFTPFolder = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncFCBenFTPFolder() As String
        Get
            Return mSyncFCBenFTPFolder
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("SyncFCBenFTPFolder", Value)
            mSyncFCBenFTPFolder = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property SyncBenFTP_PRIRIMEXFolder() As String
        Get
            Return mSyncBenFTP_PRIRIMEXFolder
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "/OUT/".
            lXMLFileConfig.SetSetting("SyncBenFTP_PRIRIMEXFolder", Value)
            mSyncBenFTP_PRIRIMEXFolder = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncFCBenFTP_PRIRIMEXFolder() As String
        Get
            Return mSyncFCBenFTP_PRIRIMEXFolder
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "/FC_ONH/".
            lXMLFileConfig.SetSetting("SyncFCBenFTP_PRIRIMEXFolder", Value)
            mSyncFCBenFTP_PRIRIMEXFolder = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenFTPUser() As String
        Get
            Return mSyncBenFTPUser
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("SyncBenFTPUser", Value)
            mSyncBenFTPUser = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncFCBenFTPUser() As String
        Get
            Return mSyncFCBenFTPUser
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("SyncFCBenFTPUser", Value)
            mSyncFCBenFTPUser = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenFTP_PRIRIMEXUser() As String
        Get
            Return mSyncBenFTP_PRIRIMEXUser
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' User for the _PRIRIMEX group. Unlike SyncBenFTPUser and SyncFCBenFTPUser, its load
            ' default is not empty.
            lXMLFileConfig.SetSetting("SyncBenFTP_PRIRIMEXUser", Value)
            mSyncBenFTP_PRIRIMEXUser = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenFTPPsw() As String
        Get
            Return mSyncBenFTPPsw
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key SyncBenFTPPsw. Its load default is empty, so a password that was never saved
            ' reads back as "".
            lXMLFileConfig.SetSetting("SyncBenFTPPsw", Value)
            mSyncBenFTPPsw = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncFCBenFTPPsw() As String
        Get
            Return mSyncFCBenFTPPsw
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key SyncFCBenFTPPsw, with an empty load default like the SyncBen password.
            lXMLFileConfig.SetSetting("SyncFCBenFTPPsw", Value)
            mSyncFCBenFTPPsw = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenFTP_PRIRIMEXPsw() As String
        Get
            Return mSyncBenFTP_PRIRIMEXPsw
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Password for the _PRIRIMEX group. Unlike the other two group passwords, its load
            ' default is not empty.
            lXMLFileConfig.SetSetting("SyncBenFTP_PRIRIMEXPsw", Value)
            mSyncBenFTP_PRIRIMEXPsw = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property SyncBenFTPPrefisso() As String
        Get
            Return mSyncBenFTPPrefisso
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("SyncBenFTPPrefisso", Value)
            mSyncBenFTPPrefisso = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    Public Shared Property SyncFCBenFTPPrefisso() As String
        Get
            Return mSyncFCBenFTPPrefisso
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("SyncFCBenFTPPrefisso", Value)
            mSyncFCBenFTPPrefisso = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AutoFTP() As Boolean
        Get
            Return mAutoFTP
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AutoFTP", Value)
            mAutoFTP = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property TempiDiEsecuzione() As Boolean
        Get
            ' Returns the persisted twin; TempiEsecuzione keeps a separate copy that its own
            ' setter can change.
            Return mTempiDiEsecuzione
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' caricaImpostazioni loads this key into both TempiDiEsecuzione and TempiEsecuzione.
            lXMLFileConfig.SetSetting("TempiDiEsecuzione", Value)
            mTempiDiEsecuzione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SogliaPrezzoBloccoClient() As Decimal
        Get
            Return mSogliaPrezzoBloccoClient
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("SogliaPrezzoBloccoClient", Value)
            mSogliaPrezzoBloccoClient = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediPrezzoBloccoClient() As Boolean
        Get
            Return mChiediPrezzoBloccoClient
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediPrezzoBloccoClient", Value)
            mChiediPrezzoBloccoClient = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property EscludiPromoDaVendita() As Boolean
        Get
            ' Returns mEscludiPromo, filled from key EscludiPromo.
            Return mEscludiPromo
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key EscludiPromo, not the property name EscludiPromoDaVendita; loaded with default
            ' False.
            lXMLFileConfig.SetSetting("EscludiPromo", Value)
            mEscludiPromo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'TimeoutConnessioneCassa
    Public Shared Property TimeoutConnessioneCassa() As Integer
        Get
            ' Handed out as the raw Integer; the load default and the MillisecondiAttesaCustom
            ' default are equal.
            Return mTimeoutConnessioneCassa
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 3000.
            lXMLFileConfig.SetSetting("TimeoutConnessioneCassa", Value)
            mTimeoutConnessioneCassa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'COMPorta
    Public Shared Property COMPorta() As Integer
        Get
            ' Returned as an Integer port number; callers form any port name from it.
            Return mCOMPorta
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 1.
            lXMLFileConfig.SetSetting("COMPorta", Value)
            mCOMPorta = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'COMVelocita
    Public Shared Property COMVelocita() As Integer
        Get
            Return mCOMVelocita
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 9600.
            lXMLFileConfig.SetSetting("COMVelocita", Value)
            mCOMVelocita = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored integer into a System.IO.Ports.Parity. The stored numbering is this
    ''' class's own, 0 Even, 1 Odd, 2 None, and does not follow the enum's values (None 0, Odd 1,
    ''' Even 2), so COMParita must never be cast straight to Parity. With the loader default 0 the
    ''' port gets Parity.Even.
    ''' </summary>
    Public Shared ReadOnly Property GetCOMParita() As System.IO.Ports.Parity
        Get
            ' Starts at the enum's zero value, Parity.None, and is overwritten only by the three
            ' matching cases.
            Dim lParity As System.IO.Ports.Parity
            ' The field is read on every call, so a COMParita change made during the run is seen
            ' at once, without reloading.
            Select Case mCOMParita
                ' Stored 0 maps to Even, although Parity.Even's own numeric value is 2.
                Case 0 : lParity = Parity.Even
                ' Odd is the one case whose number, 1, is the same in both schemes.
                Case 1 : lParity = Parity.Odd
                ' Stored 2 maps to None, whose numeric value in the enum is 0.
                Case 2 : lParity = Parity.None
                ' Any other stored value leaves lParity at its zero value, Parity.None, which is
                ' the same result as 2.
                Case Else
            End Select
            ' Returns the parity chosen above, or Parity.None when no case matched.
            Return lParity
        End Get
    End Property
    'COMParita
    Public Shared Property COMParita() As Integer
        Get
            Return mCOMParita
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Stores the class's own code, 0 Even, 1 Odd, 2 None; read it back through
            ' GetCOMParita.
            lXMLFileConfig.SetSetting("COMParita", Value)
            mCOMParita = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    ''' <summary>
    ''' Converts the stored integer into a System.IO.Ports.StopBits with the class's own numbering,
    ''' 0 One, 1 OnePointFive, 2 Two, 3 None. The enum's values are None 0, One 1, Two 2,
    ''' OnePointFive 3, so a direct cast would give a different setting. The loader default for
    ''' COMStop is 1, which maps to StopBits.OnePointFive.
    ''' </summary>
    Public Shared ReadOnly Property GetCOMStop() As System.IO.Ports.StopBits
        Get
            ' Holds StopBits.None's value 0 and is returned only when no case matched.
            Dim lStop As System.IO.Ports.StopBits
            ' The field is read on every call, as in GetCOMParita.
            Select Case mCOMStop
                ' Stored 0 gives One, whose enum value is 1.
                Case 0 : Return StopBits.One
                ' Stored 1 gives OnePointFive, whose enum value is 3; this is what the load
                ' default yields.
                Case 1 : Return StopBits.OnePointFive
                ' Stored 2 gives Two, the one code whose number matches the enum.
                Case 2 : Return StopBits.Two
                ' Stored 3 gives None, whose enum value is 0.
                Case 3 : Return StopBits.None
                ' A value outside 0 to 3 falls through and returns lStop's zero value,
                ' StopBits.None, the same result as 3.
                Case Else
            End Select
            ' Reached only for values outside 0 to 3, because each matching case returns directly.
            Return lStop
        End Get
    End Property
    'COMStop
    Public Shared Property COMStop() As Integer
        Get
            Return mCOMStop
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Stores the class's own code, 0 One, 1 OnePointFive, 2 Two, 3 None; read it back
            ' through GetCOMStop.
            lXMLFileConfig.SetSetting("COMStop", Value)
            mCOMStop = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'COMDataBits
    Public Shared Property COMDataBits() As Integer
        Get
            ' Returned as the raw Integer, with no mapping, unlike parity and stop bits.
            Return mCOMDataBits
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 8.
            lXMLFileConfig.SetSetting("COMDataBits", Value)
            mCOMDataBits = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'TipoCassa
    Public Shared Property TipoCassa() As Integer
        Get
            ' Returned as the raw Integer selector; no property in this class maps it to another
            ' type.
            Return mTipoCassa
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 2.
            lXMLFileConfig.SetSetting("TipoCassa", Value)
            mTipoCassa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'MillisecondiAttesaCustom
    Public Shared Property MillisecondiAttesaCustom() As Integer
        Get
            Return mMillisecondiAttesaCustom
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 3000, the same figure as TimeoutConnessioneCassa.
            lXMLFileConfig.SetSetting("MillisecondiAttesaCustom", Value)
            mMillisecondiAttesaCustom = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'ByteBufferCustom
    Public Shared Property ByteBufferCustom() As Integer
        Get
            Return mByteBufferCustom
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 10.
            lXMLFileConfig.SetSetting("ByteBufferCustom", Value)
            mByteBufferCustom = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiudiScontrino() As Boolean
        Get
            Return mChiudiScontrino
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiudiScontrino", Value)
            mChiudiScontrino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ControllaTotaleCassa() As Boolean
        Get
            Return mControllaTotaleCassa
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ControllaTotaleCassa", Value)
            mControllaTotaleCassa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property RptGiacenzaClient() As Boolean
        Get
            Return mRptGiacenzaClient
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("RptGiacenzaClient", Value)
            mRptGiacenzaClient = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property RptOrdinatoGiacenzaClient() As Boolean
        Get
            Return mRptOrdinatoGiacenzaClient
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("RptOrdinatoGiacenzaClient", Value)
            mRptOrdinatoGiacenzaClient = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property RptCostoVenduto() As Boolean
        Get
            Return mRptCostoVenduto
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("RptCostoVenduto", Value)
            mRptCostoVenduto = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property RptGiacenzaNegativa() As Boolean
        Get
            Return mRptGiacenzaNegativa
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("RptGiacenzaNegativa", Value)
            mRptGiacenzaNegativa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property RptTimeoutComandoSql() As Integer
        Get
            ' Returns the value filled from key RptCmdTimeoutMs.
            Return mRptTimeoutComandoSql
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key RptCmdTimeoutMs, not the property name; loaded with default 300.
            lXMLFileConfig.SetSetting("RptCmdTimeoutMs", Value)
            mRptTimeoutComandoSql = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property NuovoArticoloDaScontrino() As Boolean
        Get
            Return mNuovoArticoloDaScontrino
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("NuovoArticoloDaScontrino", Value)
            mNuovoArticoloDaScontrino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property GiorniDiSincronizzazione() As Integer
        Get
            Return mGiorniDiSincronizzazione
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 30.
            lXMLFileConfig.SetSetting("GiorniDiSincronizzazione", Value)
            mGiorniDiSincronizzazione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property BeepSuInserimentoArticoliInScontrino() As Boolean
        Get
            Return mBeepSuInserimentoArticoliInScontrino
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("BeepSuInserimentoArticoliInScontrino", Value)
            mBeepSuInserimentoArticoliInScontrino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property BeepSuRichiestaPrezzo() As Boolean
        Get
            Return mBeepSuRichiestaPrezzo
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("BeepSuRichiestaPrezzo", Value)
            mBeepSuRichiestaPrezzo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property BeepSuRichiestaTagliaColore() As Boolean
        Get
            Return mBeepSuRichiestaTagliaColore
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("BeepSuRichiestaTagliaColore", Value)
            mBeepSuRichiestaTagliaColore = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ActivationKey() As Long
        Get
            ' Returns 0 both when the key is missing and when its text failed to parse.
            Return mActivationKey
        End Get
        Set(ByVal Value As Long)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded through Long.TryParse, so a value that cannot be read comes back as 0.
            lXMLFileConfig.SetSetting("ActivationKey", Value)
            mActivationKey = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property Activated() As Boolean
        Get
            ' False after every load; it becomes True only when code in this run sets it.
            Return mActivated
        End Get
        Set(ByVal Value As Boolean)
            ' In-memory only; caricaImpostazioni sets it back to False on every load.
            mActivated = Value
        End Set
    End Property


    Public Shared Property MaxSalvataggi() As Integer
        Get
            ' Returns the fixed value from the last load unless a setter call has changed it
            ' since.
            Return mMaxSalvataggi
        End Get
        Set(ByVal Value As Integer)
            ' In-memory only; caricaImpostazioni sets it back to 50 on every load.
            mMaxSalvataggi = Value
        End Set
    End Property
    'Modulo Inventario
    Public Shared Property ModuloInventario() As Boolean
        Get
            Return mModuloInventario
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ModuloInventario", Value)
            mModuloInventario = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'Somma qta inventariate
    Public Shared Property SommaQtaInventariate() As Boolean
        Get
            Return mSommaQtaInventariate
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("SommaQtaInventariate", Value)
            mSommaQtaInventariate = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'Blocca Descriziione 
    Public Shared Property BloccaDescrizione() As Boolean
        Get
            Return mBloccaDescrizione
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("BloccaDescrizione", Value)
            mBloccaDescrizione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'Cartella Input Cassa Fiscale 
    Public Shared Property CartellaInputCassaFiscale() As String
        Get
            Return mCartellaInputCassaFiscale
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default ".", relative to the current directory.
            lXMLFileConfig.SetSetting("CartellaInputCassaFiscale", Value)
            mCartellaInputCassaFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'Cartella Output Cassa Fiscale 
    Public Shared Property CartellaOutputCassaFiscale() As String
        Get
            Return mCartellaOutputCassaFiscale
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default ".", like the input folder.
            lXMLFileConfig.SetSetting("CartellaOutputCassaFiscale", Value)
            mCartellaOutputCassaFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property EseguibileCassa() As String
        Get
            Return mEseguibileCassa
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with a fixed executable path on drive C as the default; the same default
            ' appears twice in caricaImpostazioni.
            lXMLFileConfig.SetSetting("EseguibileCassa", Value)
            mEseguibileCassa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'Escludi ultima PL Inventario
    Public Shared Property EscludiUltimaPLInventario() As Boolean
        Get
            Return mEscludiUltimaPLInventario
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("EscludiUltimaPLInventario", Value)
            mEscludiUltimaPLInventario = Value
            lXMLFileConfig = Nothing
        End Set

    End Property

    Public Shared Property RaggruppaInventario() As Boolean
        Get
            Return mRaggruppaInventario
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("RaggruppaInventario", Value)
            mRaggruppaInventario = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'Modalita Libri
    Public Shared Property ModalitaLibri() As Boolean
        Get
            Return mModalitaLibri
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ModalitaLibri", Value)
            mModalitaLibri = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'DisabilitaReparto
    Public Shared Property DisabilitaReparto() As Boolean
        Get
            Return mDisabilitaReparto
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaReparto", Value)
            mDisabilitaReparto = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaGruppo
    Public Shared Property DisabilitaGruppo() As Boolean
        Get
            Return mDisabilitaGruppo
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaGruppo", Value)
            mDisabilitaGruppo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaSesso
    Public Shared Property DisabilitaSesso() As Boolean
        Get
            Return mDisabilitaSesso
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaSesso", Value)
            mDisabilitaSesso = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaFamiglia
    Public Shared Property DisabilitaFamiglia() As Boolean
        Get
            Return mDisabilitaFamiglia
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaFamiglia", Value)
            mDisabilitaFamiglia = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaTipologia
    Public Shared Property DisabilitaTipologia() As Boolean
        Get
            Return mDisabilitaTipologia
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True, the only one of these Disabilita flags that starts on.
            lXMLFileConfig.SetSetting("DisabilitaTipologia", Value)
            mDisabilitaTipologia = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaStagione
    Public Shared Property DisabilitaStagione() As Boolean
        Get
            Return mDisabilitaStagione
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaStagione", Value)
            mDisabilitaStagione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaNrViaggioPLt
    Public Shared Property DisabilitaNrViaggioPL() As Boolean
        Get
            ' Returns mDisabilitaViaggio, filled from key DisabilitaViaggio.
            Return mDisabilitaViaggio
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key DisabilitaViaggio, not the property name; loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaViaggio", Value)
            mDisabilitaViaggio = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaUscitaOrdine
    Public Shared Property DisabilitaUscitaOrdine() As Boolean
        Get
            ' Returns mDisabilitaUscita, filled from key DisabilitaUscita.
            Return mDisabilitaUscita
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key DisabilitaUscita, not the property name; loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaUscita", Value)
            mDisabilitaUscita = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'TagliaDefault
    Public Shared Property TagliaDefault() As String
        Get
            Return mTagliaDefault
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "ST".
            lXMLFileConfig.SetSetting("TagliaDefault", Value)
            mTagliaDefault = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'ColoreDefault
    Public Shared Property ColoreDefault() As String
        Get
            Return mColoreDefault
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "000"; kept as a String, so the leading zeros survive.
            lXMLFileConfig.SetSetting("ColoreDefault", Value)
            mColoreDefault = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'DisabilitaTagliaColore
    Public Shared Property DisabilitaTagliaColore() As Boolean
        Get
            Return mDisabilitaTagliaColore
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DisabilitaTagliaColore", Value)
            mDisabilitaTagliaColore = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'Modulo AbilitaGruppiTaglie
    Public Shared Property AbilitaGruppiTaglie() As Boolean
        Get
            Return mAbilitaGruppiTaglie
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaGruppiTaglie", Value)
            mAbilitaGruppiTaglie = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AbilitaBolleToPL() As Boolean
        Get
            Return mAbilitaBolleToPL
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaBolleToPL", Value)
            mAbilitaBolleToPL = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediPathBolleToPL() As Boolean
        Get
            Return mChiediPathBolleToPL
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediPathBolleToPL", Value)
            mChiediPathBolleToPL = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'StampaBarcodeInScontrino
    Public Shared Property StampaBarcodeInScontrino() As Boolean
        Get
            Return mStampaBarcodeInScontrino
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("StampaBarcodeInScontrino", Value)
            mStampaBarcodeInScontrino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'MessaggiDebugCassa
    Public Shared Property MessaggiDebugCassa() As Boolean
        Get
            Return mMessaggiDebugCassa
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("MessaggiDebugCassa", Value)
            mMessaggiDebugCassa = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property CreaPLeOrdini() As Boolean
        Get
            Return mCreaPLeOrdini
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("CreaPLeOrdini", Value)
            mCreaPLeOrdini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ScontaPL() As Boolean
        Get
            Return mScontaPL
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ScontaPL", Value)
            mScontaPL = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ForzaEsistenzaArticoliInCreaPLeOrdini() As Boolean
        Get
            Return mForzaEsistenzaArticoliInCreaPLeOrdini
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ForzaEsistenzaArticoliInCreaPLeOrdini", Value)
            mForzaEsistenzaArticoliInCreaPLeOrdini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ForzaStagioneArticoliInCreaPLeOrdini() As Boolean
        Get
            Return mForzaStagioneArticoliInCreaPLeOrdini
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ForzaStagioneArticoliInCreaPLeOrdini", Value)
            mForzaStagioneArticoliInCreaPLeOrdini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ColoreDefaultInCreaPLeOrdini() As String
        Get
            Return mColoreDefaultInCreaPLeOrdini
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with an empty-string default, unlike ColoreDefault.
            lXMLFileConfig.SetSetting("ColoreDefaultInCreaPLeOrdini", Value)
            mColoreDefaultInCreaPLeOrdini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property QtaDefaultInCreaPLeOrdini() As Integer
        Get
            Return mQtaDefaultInCreaPLeOrdini
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("QtaDefaultInCreaPLeOrdini", Value)
            mQtaDefaultInCreaPLeOrdini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property MarchioGruppoFamigliaGerarchici() As Boolean
        Get
            Return mMarchioGruppoFamigliaGerarchici
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("MarchioGruppoFamigliaGerarchici", Value)
            mMarchioGruppoFamigliaGerarchici = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property BackupAutomaticoStoricizzazione() As Boolean
        Get
            Return mBackupAutomaticoStoricizzazione
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("BackupAutomaticoStoricizzazione", Value)
            mBackupAutomaticoStoricizzazione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property RichiediBarcode() As Boolean
        Get
            Return mRichiediBarcode
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("RichiediBarcode", Value)
            mRichiediBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property IDArticoloDaBarcode() As Boolean
        Get
            Return mIDArticoloDaBarcode
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("IDArticoloDaBarcode", Value)
            mIDArticoloDaBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property PathBackupStoricizzazione() As String
        Get
            Return mPathBackupStoricizzazione
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is a temporary folder on drive C, ending with a backslash.
            lXMLFileConfig.SetSetting("PathBackupStoricizzazione", Value)
            mPathBackupStoricizzazione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property RipulisciDaArticoliNonUsati() As Boolean
        Get
            Return mRipulisciDaArticoliNonUsati
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("RipulisciDaArticoliNonUsati", Value)
            mRipulisciDaArticoliNonUsati = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property FileEtichettaBarcode() As String
        Get
            Return mFileEtichettaBarcode
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("FileEtichettaBarcode", Value)
            mFileEtichettaBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AbilitaStampeBarcode() As Boolean
        Get
            Return mAbilitaStampeBarcode
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaStampeBarcode", Value)
            mAbilitaStampeBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'GestioneArticoliconStagione
    Public Shared Property StagioneCommercialeDaStgArticolo() As Boolean
        Get
            ' Returns mGestioneArticoliconStagione, filled from the key of the same name.
            Return mGestioneArticoliconStagione
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key GestioneArticoliconStagione, which matches the field rather than the property
            ' name; loaded with default False.
            lXMLFileConfig.SetSetting("GestioneArticoliconStagione", Value)
            mGestioneArticoliconStagione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    'ApriCassettoFineScontrino
    Public Shared Property ApriCassettoFineScontrino() As Boolean
        Get
            Return mApriCassettoFineScontrino
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ApriCassettoFineScontrino", Value)
            mApriCassettoFineScontrino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AbilitaStatisticheScontrino() As Boolean
        Get
            Return mAbilitaStatisticheScontrino
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaStatisticheScontrino", Value)
            mAbilitaStatisticheScontrino = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property VisualizzaPunti() As Boolean
        Get
            Return mVisualizzaPunti
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("VisualizzaPunti", Value)
            mVisualizzaPunti = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property EuroPerPunto() As Decimal
        Get
            ' Returns the Decimal produced by CDec in the loader, or the last value set.
            Return mEuroPerPunto
        End Get
        Set(ByVal Value As Decimal)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Saved as a full Decimal, but the loader passes it through CInt, so a stored 2.5
            ' comes back as 2.
            lXMLFileConfig.SetSetting("EuroPerPunto", Value)
            mEuroPerPunto = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ChiediStagioneArticoli() As Boolean
        Get
            Return mChiediStagioneArticoli
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ChiediStagioneArticoli", Value)
            mChiediStagioneArticoli = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'StampaScontrinoSupplementare
    Public Shared Property StampaScontrinoSupplementare() As Boolean
        Get
            Return mStampaScontrinoSupplementare
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("StampaScontrinoSupplementare", Value)
            mStampaScontrinoSupplementare = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'StampaScontrinoAggiuntivo
    Public Shared Property StampaScontrinoAggiuntivo() As Boolean
        Get
            Return mStampaScontrinoAggiuntivo
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("StampaScontrinoAggiuntivo", Value)
            mStampaScontrinoAggiuntivo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property



    'StampaBarcodeGrafico
    Public Shared Property StampaBarcodeGrafico() As Boolean
        Get
            Return mStampaBarcodeGrafico
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("StampaBarcodeGrafico", Value)
            mStampaBarcodeGrafico = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'CassaOlivettiLineeOutput
    Public Shared Property CassaOlivettiLineeOutput() As Integer
        Get
            ' Returned as the raw Integer from key CassaOlivettiLineeOutput.
            Return mCassaOlivettiLineeOutput
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 2.
            lXMLFileConfig.SetSetting("CassaOlivettiLineeOutput", Value)
            mCassaOlivettiLineeOutput = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property StampaDirettamenteEtichette() As Boolean
        Get
            Return mStampaDirettamenteEtichette
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("StampaDirettamenteEtichette", Value)
            mStampaDirettamenteEtichette = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property DeduzioniConSconti() As Boolean
        Get
            Return mDeduzioniConSconti
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("DeduzioniConSconti", Value)
            mDeduzioniConSconti = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'Stampante Etichette
    Public Shared Property StampanteEtichette() As String
        Get
            Return mStampanteEtichette
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "NESSUNA", which differs in text from the OPOSNomeStampante
            ' default "- NESSUNA -".
            lXMLFileConfig.SetSetting("StampanteEtichette", Value)
            mStampanteEtichette = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'TipoBarcode
    Public Shared Property TipoBarcode() As Integer
        Get
            Return mTipoBarcode
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 0.
            lXMLFileConfig.SetSetting("TipoBarcode", Value)
            mTipoBarcode = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'RecapitoTelefono
    Public Shared Property RecapitoTelefono() As String
        Get
            Return mRecapitoTelefono
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("RecapitoTelefono", Value)
            mRecapitoTelefono = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'RecapitoMail
    Public Shared Property RecapitoMail() As String
        Get
            Return mRecapitoMail
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string.
            lXMLFileConfig.SetSetting("RecapitoMail", Value)
            mRecapitoMail = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediNDocOrigineFattura() As Boolean
        Get
            Return mChiediNDocOrigineFattura
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ChiediNDocOrigineFattura", Value)
            mChiediNDocOrigineFattura = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property ChiediStampaAlSalvaFattura() As Boolean
        Get
            Return mChiediStampaAlSalvaFattura
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("ChiediStampaAlSalvaFattura", Value)
            mChiediStampaAlSalvaFattura = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property AbilitaFatture() As Boolean
        Get
            Return mAbilitaFatture
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaFatture", Value)
            mAbilitaFatture = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncSitoWeb() As Boolean
        Get
            Return mSyncSitoWeb
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("SyncSitoWeb", Value)
            mSyncSitoWeb = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'TipoStampaContinuativi
    Public Shared Property TipoStampaContinuativi() As Integer
        Get
            Return mTipoStampaContinuativi
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 1.
            lXMLFileConfig.SetSetting("TipoStampaContinuativi", Value)
            mTipoStampaContinuativi = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'TestataScontrinoAggiuntivo
    Public Shared Property TestataScontrinoAggiuntivo() As String
        Get
            Return mTestataScontrinoAggiuntivo
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is two lines joined by vbCrLf.
            lXMLFileConfig.SetSetting("TestataScontrinoAggiuntivo", Value)
            mTestataScontrinoAggiuntivo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'NomeStampanteScontrinoAggiuntivo
    Public Shared Property NomeStampanteScontrinoAggiuntivo() As String
        Get
            Return mNomeStampanteScontrinoAggiuntivo
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "PosPrinter".
            lXMLFileConfig.SetSetting("NomeStampanteScontrinoAggiuntivo", Value)
            mNomeStampanteScontrinoAggiuntivo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'LunghezzaMassimaTestoStampanteAggiuntiva
    Public Shared Property LunghezzaMassimaTestoStampanteAggiuntiva() As Integer
        Get
            Return mLunghezzaMassimaTestoStampanteAggiuntiva
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 30.
            lXMLFileConfig.SetSetting("LunghezzaMassimaTestoStampanteAggiuntiva", Value)
            mLunghezzaMassimaTestoStampanteAggiuntiva = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'IntervalloAttesaStampanteAggiuntiva
    Public Shared Property IntervalloAttesaStampanteAggiuntiva() As Integer
        Get
            Return mIntervalloAttesaStampanteAggiuntiva
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 500.
            lXMLFileConfig.SetSetting("IntervalloAttesaStampanteAggiuntiva", Value)
            mIntervalloAttesaStampanteAggiuntiva = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'NumeroScontriniStampanteAggiuntiva
    Public Shared Property NumeroScontriniStampanteAggiuntiva() As Integer
        Get
            Return mNumeroScontriniStampanteAggiuntiva
        End Get
        Set(ByVal Value As Integer)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default 2.
            lXMLFileConfig.SetSetting("NumeroScontriniStampanteAggiuntiva", Value)
            mNumeroScontriniStampanteAggiuntiva = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'EstensioneFileFigurini
    Public Shared Property EstensioneFileFigurini() As String
        Get
            ' Adds a leading dot only when the stored text lacks one: "tif" gives ".tif", ".tif"
            ' stays ".tif", and an empty value gives ".". The field must not be Nothing, because
            ' StartsWith is called on it; it is set by caricaImpostazioni (default ".tif") or by
            ' the setter.
            Return If(mEstensioneFileFigurini.StartsWith("."), "", ".") & mEstensioneFileFigurini
        End Get
        Set(ByVal Value As String)
            ' Saving happens before the field changes, and the leading dot is handled only by the
            ' getter, never by this setter.
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Saved exactly as given; the getter adds the leading dot when it is missing, so "tif"
            ' and ".tif" behave the same.
            lXMLFileConfig.SetSetting("EstensioneFileFigurini", Value)
            ' Kept without normalising, so the file and the field keep any dot exactly as the
            ' caller wrote it.
            mEstensioneFileFigurini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'PathFileFigurini
    Public Shared Property PathFileFigurini() As String
        Get
            ' Returned as stored; the relative load default is resolved against the current
            ' directory by whoever uses it.
            Return mPathFileFigurini
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with the relative default ".\sketch\".
            lXMLFileConfig.SetSetting("PathFileFigurini", Value)
            mPathFileFigurini = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'ImportAnagrafica
    Public Shared Property ImportAnagrafica() As Boolean
        Get
            Return mImportAnagrafica
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ImportAnagrafica", Value)
            mImportAnagrafica = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'EsportaRecorsetStampaInTxt
    Public Shared Property EsportaRecorsetStampaInTxt() As Boolean
        Get
            Return mEsportaRecorsetStampaInTxt
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("EsportaRecorsetStampaInTxt", Value)
            mEsportaRecorsetStampaInTxt = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'EsportaRecorsetStampaInTxtNomeFile
    Public Shared Property EsportaRecorsetStampaInTxtNomeFile() As String
        Get
            Return mEsportaRecorsetStampaInTxtNomeFile
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is a text file in the root of drive C.
            lXMLFileConfig.SetSetting("EsportaRecorsetStampaInTxtNomeFile", Value)
            mEsportaRecorsetStampaInTxtNomeFile = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    'CnnImportAnagrafica
    Public Shared Property CnnImportAnagrafica() As String
        Get
            Return mCnnImportAnagrafica
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string, like every import query below.
            lXMLFileConfig.SetSetting("CnnImportAnagrafica", Value)
            mCnnImportAnagrafica = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'QryImportArticoli
    Public Shared Property QryImportArticoli() As String
        Get
            Return mQryImportArticoli
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportArticoli, equal to the property name; the loader reads the same key.
            lXMLFileConfig.SetSetting("QryImportArticoli", Value)
            mQryImportArticoli = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportTaglie
    Public Shared Property QryImportTaglie() As String
        Get
            Return mQryImportTaglie
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportTaglie, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportTaglie", Value)
            mQryImportTaglie = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportColori
    Public Shared Property QryImportColori() As String
        Get
            Return mQryImportColori
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportColori, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportColori", Value)
            mQryImportColori = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportMarchi
    Public Shared Property QryImportMarchi() As String
        Get
            Return mQryImportMarchi
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportMarchi, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportMarchi", Value)
            mQryImportMarchi = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportReparti
    Public Shared Property QryImportReparti() As String
        Get
            Return mQryImportReparti
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportReparti, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportReparti", Value)
            mQryImportReparti = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportSesso
    Public Shared Property QryImportSesso() As String
        Get
            Return mQryImportSesso
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportSesso, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportSesso", Value)
            mQryImportSesso = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportGruppo
    Public Shared Property QryImportGruppo() As String
        Get
            Return mQryImportGruppo
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportGruppo, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportGruppo", Value)
            mQryImportGruppo = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportFamiglia
    Public Shared Property QryImportFamiglia() As String
        Get
            Return mQryImportFamiglia
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportFamiglia, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportFamiglia", Value)
            mQryImportFamiglia = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'QryImportFascia
    Public Shared Property QryImportFascia() As String
        Get
            Return mQryImportFascia
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportFascia, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportFascia", Value)
            mQryImportFascia = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportTipologia
    Public Shared Property QryImportTipologia() As String
        Get
            Return mQryImportTipologia
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportTipologia, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportTipologia", Value)
            mQryImportTipologia = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportUscita
    Public Shared Property QryImportUscita() As String
        Get
            Return mQryImportUscita
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportUscita, equal to the property name.
            lXMLFileConfig.SetSetting("QryImportUscita", Value)
            mQryImportUscita = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'QryImportStagione
    Public Shared Property QryImportStagione() As String
        Get
            Return mQryImportStagione
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key QryImportStagione, the last of the twelve import queries.
            lXMLFileConfig.SetSetting("QryImportStagione", Value)
            mQryImportStagione = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'CnnImportDaXLS
    Public Shared Property CnnImportDaXLS() As String
        Get
            Return mCnnImportDaXLS
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default empty string, like CnnImportAnagrafica.
            lXMLFileConfig.SetSetting("CnnImportDaXLS", Value)
            mCnnImportDaXLS = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    'OPOSNomeStampante
    Public Shared Property OPOSNomeStampante() As String
        Get
            ' Returns the printer name as text; its default differs from that of
            ' StampanteEtichette.
            Return mOPOSNomeStampante
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default "- NESSUNA -".
            lXMLFileConfig.SetSetting("OPOSNomeStampante", Value)
            mOPOSNomeStampante = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    'ChiediNoteArticoli
    Public Shared Property ChiediNoteArticoli() As List(Of String)
        Get
            ' Returns the cached List instance itself. A caller that adds or removes items changes
            ' the setting in memory without writing the file; only a call to the setter saves it.
            Return mChiediNoteArticoli
        End Get
        Set(ByVal Value As List(Of String))
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The list is stored as one comma-joined string, for example {"A", "B"} becomes "A,B",
            ' and caricaImpostazioni splits it again on commas. An item that itself contains a
            ' comma comes back as two items. Value must not be Nothing, because ToArray is called
            ' on it before anything is written.
            lXMLFileConfig.SetSetting("ChiediNoteArticoli", String.Join(",", Value.ToArray))
            ' Keeps the caller's list object, not a copy, so later changes the caller makes to
            ' that list show through the getter. They reach the file only if the setter is called
            ' again.
            mChiediNoteArticoli = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property StoricoBolleCostoeCostoScontato() As Boolean
        Get
            Return mStoricoBolleCostoeCostoScontato
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default True.
            lXMLFileConfig.SetSetting("StoricoBolleCostoeCostoScontato", Value)
            mStoricoBolleCostoeCostoScontato = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property StampaStringaFinaleScontrinoFiscale() As Boolean
        Get
            Return mStampaStringaFinaleScontrinoFiscale
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("StampaStringaFinaleScontrinoFiscale", Value)
            mStampaStringaFinaleScontrinoFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property LunghezzaStringaFinaleScontrinoFiscale() As String
        Get
            ' Returns text. A caller that needs a number must convert it, and a non-numeric saved
            ' value fails at that point rather than here.
            Return mLunghezzaStringaFinaleScontrinoFiscale
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Saved as text; the loader default is "20".
            lXMLFileConfig.SetSetting("LunghezzaStringaFinaleScontrinoFiscale", Value)
            mLunghezzaStringaFinaleScontrinoFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property StringaFinaleScontrinoFiscale() As String
        Get
            Return mStringaFinaleScontrinoFiscale
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is two lines joined by vbCrLf.
            lXMLFileConfig.SetSetting("StringaFinaleScontrinoFiscale", Value)
            mStringaFinaleScontrinoFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property StampaStringaInizialeScontrinoNonFiscale() As Boolean
        Get
            Return mStampaStringaInizialeScontrinoNonFiscale
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("StampaStringaInizialeScontrinoNonFiscale", Value)
            mStampaStringaInizialeScontrinoNonFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property LunghezzaStringaInizialeScontrinoNonFiscale() As String
        Get
            ' Returns text, like the final-string length, so conversion is left to the caller.
            Return mLunghezzaStringaInizialeScontrinoNonFiscale
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Saved as text; the loader default is "20".
            lXMLFileConfig.SetSetting("LunghezzaStringaInizialeScontrinoNonFiscale", Value)
            mLunghezzaStringaInizialeScontrinoNonFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property StringaInizialeScontrinoNonFiscale() As String
        Get
            Return mStringaInizialeScontrinoNonFiscale
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' The loaded default is two lines joined by vbCrLf.
            lXMLFileConfig.SetSetting("StringaInizialeScontrinoNonFiscale", Value)
            mStringaInizialeScontrinoNonFiscale = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property calcolaCMPperTagliaColore() As Boolean
        Get
            ' Returns the flag filled from key CalcolaCMPperTagliaColore.
            Return mCalcolaCMPperTagliaColore
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key CalcolaCMPperTagliaColore, capitalised where the property name is not; loaded
            ' with default False.
            lXMLFileConfig.SetSetting("CalcolaCMPperTagliaColore", Value)
            mCalcolaCMPperTagliaColore = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property NumeroContatoreBollaProgressivoInclusiEliminati() As Boolean
        Get
            Return mNumeroContatoreBollaProgressivoInclusiEliminati
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("NumeroContatoreBollaProgressivoInclusiEliminati", Value)
            mNumeroContatoreBollaProgressivoInclusiEliminati = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property InterfacciaTouch() As Boolean
        Get
            Return mInterfacciaTouch
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("InterfacciaTouch", Value)
            mInterfacciaTouch = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property AbilitaScontoSoloDaServer() As Boolean
        Get
            Return mAbilitaScontoSoloDaServer
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("AbilitaScontoSoloDaServer", Value)
            mAbilitaScontoSoloDaServer = Value
            lXMLFileConfig = Nothing
        End Set
    End Property

    Public Shared Property ElaborazioneCassaSemplice() As Boolean
        Get
            Return mElaborazioneCassaSemplice
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Loaded with default False.
            lXMLFileConfig.SetSetting("ElaborazioneCassaSemplice", Value)
            mElaborazioneCassaSemplice = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenByTool() As Boolean
        Get
            Return mSyncBenByTool
        End Get
        Set(ByVal Value As Boolean)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key SyncBenByTool, equal to the property name and to the key the loader reads.
            lXMLFileConfig.SetSetting("SyncBenByTool", Value)
            ' Loaded with default False.
            mSyncBenByTool = Value
            lXMLFileConfig = Nothing
        End Set
    End Property
    Public Shared Property SyncBenByToolPath() As String
        Get
            Return mSyncBenByToolPath
        End Get
        Set(ByVal Value As String)
            Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
            ' Key SyncBenByToolPath, equal to the property name.
            lXMLFileConfig.SetSetting("SyncBenByToolPath", Value)
            ' The loaded default is a fixed folder on drive C, ending with a backslash.
            mSyncBenByToolPath = Value
            lXMLFileConfig = Nothing
        End Set
    End Property


    ''' <summary>
    ''' Reads every setting once, in file order, through a single XMLFileConfig. A key missing from
    ''' the file gets the default given beside it. Some keys are read more than once: the later line
    ''' wins, so a changed default must be changed in every line that reads that key. Calling this
    ''' again discards values set in memory only, such as Activated and MaxSalvataggi.
    ''' </summary>
    Public Shared Sub caricaImpostazioni()
        ' One instance serves all reads below. The setters, by contrast, each open their own
        ' instance on the same path.
        Dim lXMLFileConfig As New XMLFileConfig(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
        ' Declared here, but assigned only after every setting has been read.
        Dim lXMLDoc As System.Xml.XmlDocument

        ' First read. It and every read below go through the single reader created above, so all
        ' values come from one file.
        mModalita = lXMLFileConfig.GetSettingDefault("Modalita", "SERVER")
        ' Kept as text; nothing checks it against a list of known database types.
        mTipoDB = lXMLFileConfig.GetSettingDefault("TipoDB", "SQL2005")
        ' Same fallback text as Modalita.
        mIDNegozio = lXMLFileConfig.GetSettingDefault("IDNegozio", "SERVER")
        ' The empty fallback leaves the field as "" rather than Nothing after a load, even when
        ' the key is missing.
        mCodiceClienteWeb = lXMLFileConfig.GetSettingDefault("CodiceClienteWeb", "")
        ' Assigning to the Boolean field converts the text returned for the key, such as the
        ' fallback "False".
        mDefaultUser = lXMLFileConfig.GetSettingDefault("DefaultUser", "False")
        ' Both file-folder fallbacks end with a backslash; the input folder is read first, then
        ' the output folder.
        mFilesSrcPath = lXMLFileConfig.GetSettingDefault("FilesSrcPath", "c:\NegoziCS_IN\")
        mFilesDestPath = lXMLFileConfig.GetSettingDefault("FilesDestPath", "c:\NegoziCS_OUT\")
        ' Key FTPPath; when it is absent, the fallback is a fixed FTP address.
        mFTPPath = lXMLFileConfig.GetSettingDefault("FTPPath", "ftp://ftp.vendor.example/")
        mFTPPassword = lXMLFileConfig.GetSettingDefault("FTPPassword", "<FTP_PASSWORD>")
        ' LunghezzaCodiceArticolo is read again further down with the same default, and that later
        ' read is the one that stays.
        mLunghezzaMinCodiceArticolo = lXMLFileConfig.GetSettingDefault("LunghezzaCodiceArticolo", "9")
        ' Also read again further down; keep both defaults equal.
        mLunghezzaMaxCodiceArticolo = lXMLFileConfig.GetSettingDefault("LunghezzaMaxCodiceArticolo", "9")
        ' Converted to Boolean on assignment, like every flag read here.
        mViewSystemLog = lXMLFileConfig.GetSettingDefault("ViewSystemLog", "False")
        ' Assigning to the Integer field converts the returned text, so the fallback "0" becomes
        ' 0.
        mCassaPredefinita = lXMLFileConfig.GetSettingDefault("CassaPredefinita", "0")
        mStagioneCorrente = lXMLFileConfig.GetSettingDefault("StagioneCorrente", "")
        mOperatorePredefinito = lXMLFileConfig.GetSettingDefault("OperatorePredefinito", "0")
        ' Converted to Decimal on assignment. The three discount keys are independent, so any that
        ' are missing take their own fallbacks.
        mSconto1 = lXMLFileConfig.GetSettingDefault("Sconto1", "10")
        mSconto2 = lXMLFileConfig.GetSettingDefault("Sconto2", "30")
        mSconto3 = lXMLFileConfig.GetSettingDefault("Sconto3", "50")
        ' Converted to Integer on assignment; a non-numeric stored value cannot become an Integer.
        mGiorniRicercaResi = lXMLFileConfig.GetSettingDefault("GiorniRicercaResi", "14")
        mFasciaPrezzo = lXMLFileConfig.GetSettingDefault("FasciaPrezzo", "0")
        ' Read before TroncaDecimali; the totals pair is read right after, from its own keys.
        mDecimaliInPrezzo = lXMLFileConfig.GetSettingDefault("DecimaliInPrezzo", "2")
        mTroncaDecimali = lXMLFileConfig.GetSettingDefault("TroncaDecimali", "False")
        mDecimaliInPrezzoTotale = lXMLFileConfig.GetSettingDefault("DecimaliInPrezzoTotale", "2")
        mTroncaDecimaliPrezzoTotale = lXMLFileConfig.GetSettingDefault("TroncaDecimaliPrezzoTotale", "False")
        ' The two stock thresholds are read one after the other, each with a fallback of 0.
        mSogliaAvvisoGiacenza = lXMLFileConfig.GetSettingDefault("SogliaAvvisoGiacenza", "0")
        mSoglia2AvvisoGiacenza = lXMLFileConfig.GetSettingDefault("Soglia2AvvisoGiacenza", "0")
        ' EmettiScontrinoFiscale is read here, ahead of the payment flags.
        mEmettiScontrinoFiscale = lXMLFileConfig.GetSettingDefault("EmettiScontrinoFiscale", "False")
        ' Key EscludiPromo feeds the EscludiPromoDaVendita property.
        mEscludiPromo = lXMLFileConfig.GetSettingDefault("EscludiPromo", "False")
        mChiediDatiPagamento = lXMLFileConfig.GetSettingDefault("ChiediDatiPagamento", "False")
        mChiediImporto = lXMLFileConfig.GetSettingDefault("ChiediImporto", "False")
        mSuddividiImportoPagamento = lXMLFileConfig.GetSettingDefault("SuddividiImportoPagamento", "False")
        ' The payment flags are read in the order POS, CARTA, ASSEGNO, ALTRO, each from its own
        ' key.
        mTipoPagamentoPOS = lXMLFileConfig.GetSettingDefault("TipoPagamentoPOS", "True")
        mTipoPagamentoCARTA = lXMLFileConfig.GetSettingDefault("TipoPagamentoCARTA", "True")
        mTipoPagamentoASSEGNO = lXMLFileConfig.GetSettingDefault("TipoPagamentoASSEGNO", "False")
        mTipoPagamentoALTRO = lXMLFileConfig.GetSettingDefault("TipoPagamentoALTRO", "False")
        ' Read from key ChiediOperatore, with no dependence on the payment flags above.
        mChiediOperatore = lXMLFileConfig.GetSettingDefault("ChiediOperatore", "False")
        mLeggiDatiDaCassa = lXMLFileConfig.GetSettingDefault("LeggiDatiDaCassa", "False")
        ' Converted to Integer on assignment.
        mNrTentativiLetturaBarcode = lXMLFileConfig.GetSettingDefault("NrTentativiLetturaBarcode", "2")
        ' The card flag is stored under key MostraCampoCodiceCard, the same key its setter writes.
        mAbilitaCardNegozio = lXMLFileConfig.GetSettingDefault("MostraCampoCodiceCard", "False")
        ' Stored under key AbilitaBuonoScontoNegozio.
        mAbilitaBuoniNegozio = lXMLFileConfig.GetSettingDefault("AbilitaBuonoScontoNegozio", "False")
        ' The three store-voucher values are read together here, apart from the BSBen block near
        ' the end.
        mMinLenBSNeg = lXMLFileConfig.GetSettingDefault("MinLenBSNeg", "0")
        mScontoBSNeg = lXMLFileConfig.GetSettingDefault("ScontoBSNeg", "0")
        mMaxAcquistoBSNeg = lXMLFileConfig.GetSettingDefault("MaxAcquistoBSNeg", "0")
        ' The FCBen and BSBen sync switches are read here; AbilitaSyncBen is read further down.
        mAbilitaSyncFCBen = lXMLFileConfig.GetSettingDefault("AbilitaSyncFCBen", "False")
        mAbilitaSyncBSBen = lXMLFileConfig.GetSettingDefault("AbilitaSyncBSBen", "False")
        ' Key spelled MultiScontrini, the same spelling the setter writes.
        mMultiscontrini = lXMLFileConfig.GetSettingDefault("MultiScontrini", "False")
        mAvvisaStagioneNonCorrente = lXMLFileConfig.GetSettingDefault("AvvisaStagioneNonCorrente", "True")
        mChiediStagionePL = lXMLFileConfig.GetSettingDefault("ChiediStagionePL", "True")
        mModificaArticoliDaOrdine = lXMLFileConfig.GetSettingDefault("ModificaArticoliDaOrdine", "False")
        ' The text "21" converts to the Decimal 21.
        mIVA = lXMLFileConfig.GetSettingDefault("IVA", "21")
        ' Read here, away from the other receipt and fiscal string settings further down.
        mStoricoBolleCostoeCostoScontato = lXMLFileConfig.GetSettingDefault("StoricoBolleCostoeCostoScontato", "True")
        mChiediStagioneTR = lXMLFileConfig.GetSettingDefault("ChiediStagioneTR", "True")
        mRaggruppaBolle = lXMLFileConfig.GetSettingDefault("RaggruppaBolle", "False")
        mChiediStampaAlSalvaBolla = lXMLFileConfig.GetSettingDefault("ChiediStampaAlSalvaBolla", "False")
        ' Text setting with a single-word fallback.
        mDettaglioStampaBolle = lXMLFileConfig.GetSettingDefault("DettaglioStampaBolle", "Articolo")
        ' The fallback is one string holding four names separated by comma and space.
        mOrdinamentoStampaBolle = lXMLFileConfig.GetSettingDefault("OrdinamentoStampaBolle", "Articolo, Taglia, Colore, Descrizione")
        ' Converted to Boolean; the fallback is "True".
        mScaricaBollaAlCosto = lXMLFileConfig.GetSettingDefault("ScaricaBollaAlCosto", "True")
        mAbilitaBolleToPL = lXMLFileConfig.GetSettingDefault("AbilitaBolleToPL", "False")
        mChiediPathBolleToPL = lXMLFileConfig.GetSettingDefault("ChiediPathBolleToPL", "False")
        ' Converted to Decimal, so the fallback "7" becomes 7.
        mSogliaReportStatVenduto = lXMLFileConfig.GetSettingDefault("SogliaReportStatVenduto", "7")
        mSogliaReportRiordino = lXMLFileConfig.GetSettingDefault("SogliaReportRiordino", "0")
        ' IDProcesso is converted to Decimal on assignment.
        mIDProcesso = lXMLFileConfig.GetSettingDefault("IDProcesso", "0")
        mAbilitaImportExport = lXMLFileConfig.GetSettingDefault("AbilitaImportExport", "False")
        ' AbilitaSyncBen is read here, apart from the FTP fields of its group near the end.
        mAbilitaSyncBen = lXMLFileConfig.GetSettingDefault("AbilitaSyncBen", "False")
        mAutoFTP = lXMLFileConfig.GetSettingDefault("AutoFTP", "False")
        ' TempiEsecuzione is filled from key TempiDiEsecuzione. That is the key the
        ' TempiDiEsecuzione setter writes; the TempiEsecuzione setter itself saves nothing.
        mTempiEsecuzione = lXMLFileConfig.GetSettingDefault("TempiDiEsecuzione", "False")
        mTempiDiEsecuzione = lXMLFileConfig.GetSettingDefault("TempiDiEsecuzione", "False")
        mChiediPrezzoBloccoClient = lXMLFileConfig.GetSettingDefault("ChiediPrezzoBloccoClient", "False")
        ' Read right after its companion flag ChiediPrezzoBloccoClient.
        mSogliaPrezzoBloccoClient = lXMLFileConfig.GetSettingDefault("SogliaPrezzoBloccoClient", "0")
        mTimeoutConnessioneCassa = lXMLFileConfig.GetSettingDefault("TimeoutConnessioneCassa", "3000")
        ' The serial settings are read in the order port, speed, parity, stop bits, data bits.
        mCOMPorta = lXMLFileConfig.GetSettingDefault("COMPorta", "1")
        ' Converted to Integer on assignment.
        mCOMVelocita = lXMLFileConfig.GetSettingDefault("COMVelocita", "9600")
        ' Default 0 maps to Parity.Even through GetCOMParita.
        mCOMParita = lXMLFileConfig.GetSettingDefault("COMParita", "0")
        ' Default 1 maps to StopBits.OnePointFive through GetCOMStop.
        mCOMStop = lXMLFileConfig.GetSettingDefault("COMStop", "1")
        ' The fallback 8 is used as is; no mapping property exists for data bits.
        mCOMDataBits = lXMLFileConfig.GetSettingDefault("COMDataBits", "8")
        ' Converted to Integer on assignment.
        mTipoCassa = lXMLFileConfig.GetSettingDefault("TipoCassa", "2")
        mMillisecondiAttesaCustom = lXMLFileConfig.GetSettingDefault("MillisecondiAttesaCustom", "3000")
        ' Converted to Integer on assignment.
        mByteBufferCustom = lXMLFileConfig.GetSettingDefault("ByteBufferCustom", "10")
        mChiudiScontrino = lXMLFileConfig.GetSettingDefault("ChiudiScontrino", "False")
        mControllaTotaleCassa = lXMLFileConfig.GetSettingDefault("ControllaTotaleCassa", "True")
        mRptGiacenzaClient = lXMLFileConfig.GetSettingDefault("RptGiacenzaClient", "False")
        mRptOrdinatoGiacenzaClient = lXMLFileConfig.GetSettingDefault("RptOrdinatoGiacenzaClient", "False")
        ' Read before RptCostoVenduto, which follows twice.
        mRptGiacenzaNegativa = lXMLFileConfig.GetSettingDefault("RptGiacenzaNegativa", "True")
        mRptCostoVenduto = lXMLFileConfig.GetSettingDefault("RptCostoVenduto", "False")
        ' Identical repeat of the previous read, so the result is the same.
        mRptCostoVenduto = lXMLFileConfig.GetSettingDefault("RptCostoVenduto", "False")
        ' Key RptCmdTimeoutMs feeds RptTimeoutComandoSql; its default is 300.
        mRptTimeoutComandoSql = lXMLFileConfig.GetSettingDefault("RptCmdTimeoutMs", "300")
        ' Converted to Boolean on assignment.
        mNuovoArticoloDaScontrino = lXMLFileConfig.GetSettingDefault("NuovoArticoloDaScontrino", "False")
        ' Converted to Integer, so the fallback "30" becomes 30.
        mGiorniDiSincronizzazione = lXMLFileConfig.GetSettingDefault("GiorniDiSincronizzazione", "30")
        mBeepSuInserimentoArticoliInScontrino = lXMLFileConfig.GetSettingDefault("BeepSuInserimentoArticoliInScontrino", "False")
        mBeepSuRichiestaPrezzo = lXMLFileConfig.GetSettingDefault("BeepSuRichiestaPrezzo", "True")
        mBeepSuRichiestaTagliaColore = lXMLFileConfig.GetSettingDefault("BeepSuRichiestaTagliaColore", "False")
        ' Converted to Boolean; the fallback is "True".
        mBloccaDescrizione = lXMLFileConfig.GetSettingDefault("BloccaDescrizione", "True")
        ' "." is a relative path, resolved against the process's current directory rather than the
        ' executable's folder.
        mCartellaInputCassaFiscale = lXMLFileConfig.GetSettingDefault("CartellaInputCassaFiscale", ".")
        ' The same relative fallback as the input folder, so by default both point to the current
        ' directory.
        mCartellaOutputCassaFiscale = lXMLFileConfig.GetSettingDefault("CartellaOutputCassaFiscale", ".")
        ' The inventory flags are read together here.
        mModuloInventario = lXMLFileConfig.GetSettingDefault("ModuloInventario", "False")
        mSommaQtaInventariate = lXMLFileConfig.GetSettingDefault("SommaQtaInventariate", "False")
        mEscludiUltimaPLInventario = lXMLFileConfig.GetSettingDefault("EscludiUltimaPLInventario", "False")
        mRaggruppaInventario = lXMLFileConfig.GetSettingDefault("RaggruppaInventario", "False")
        ' First read of the backup flag; a second read further down decides the loaded value.
        mBackupAutomaticoStoricizzazione = lXMLFileConfig.GetSettingDefault("BackupAutomaticoStoricizzazione", "True")
        ' Fixed temporary folder on drive C as the fallback; read again further down.
        mPathBackupStoricizzazione = lXMLFileConfig.GetSettingDefault("PathBackupStoricizzazione", "c:\Temp\")
        mRipulisciDaArticoliNonUsati = lXMLFileConfig.GetSettingDefault("RipulisciDaArticoliNonUsati", "False")
        ' SommaQtaInventariate was already read above with the same default.
        mSommaQtaInventariate = lXMLFileConfig.GetSettingDefault("SommaQtaInventariate", "False")
        ' First read of AbilitaGruppiTaglie; a later read with the same fallback replaces it.
        mAbilitaGruppiTaglie = lXMLFileConfig.GetSettingDefault("AbilitaGruppiTaglie", "False")
        ' First reads of RichiediBarcode and IDArticoloDaBarcode; both are read again further
        ' down.
        mRichiediBarcode = lXMLFileConfig.GetSettingDefault("RichiediBarcode", "True")
        mIDArticoloDaBarcode = lXMLFileConfig.GetSettingDefault("IDArticoloDaBarcode", "True")
        ' The receipt printing options are read together here.
        mStampaScontrinoSupplementare = lXMLFileConfig.GetSettingDefault("StampaScontrinoSupplementare", "False")
        mStampaScontrinoAggiuntivo = lXMLFileConfig.GetSettingDefault("StampaScontrinoAggiuntivo", "False")
        mStampaBarcodeGrafico = lXMLFileConfig.GetSettingDefault("StampaBarcodeGrafico", "False")
        ' Converted to Integer on assignment.
        mCassaOlivettiLineeOutput = lXMLFileConfig.GetSettingDefault("CassaOlivettiLineeOutput", "2")
        ' A fixed executable path on drive C as the fallback; it is read again later with the same
        ' fallback.
        mEseguibileCassa = lXMLFileConfig.GetSettingDefault("EseguibileCassa", "c:\stfisc.exe")
        ' The name of the additional printer; its numeric options follow the header text below.
        mNomeStampanteScontrinoAggiuntivo = lXMLFileConfig.GetSettingDefault("NomeStampanteScontrinoAggiuntivo", "PosPrinter")
        ' The default spans two lines joined by vbCrLf, so any consumer has to handle an embedded
        ' line break.
        mTestataScontrinoAggiuntivo = lXMLFileConfig.GetSettingDefault("TestataScontrinoAggiuntivo", "COMPILARE IL CAMPO" & vbCrLf & "TestataScontrinoAggiuntivo")
        ' Converted to Integer on assignment.
        mLunghezzaMassimaTestoStampanteAggiuntiva = lXMLFileConfig.GetSettingDefault("LunghezzaMassimaTestoStampanteAggiuntiva", "30")
        ' Converted to Integer, so the fallback "500" becomes 500.
        mIntervalloAttesaStampanteAggiuntiva = lXMLFileConfig.GetSettingDefault("IntervalloAttesaStampanteAggiuntiva", "500")
        ' Converted to Integer on assignment.
        mNumeroScontriniStampanteAggiuntiva = lXMLFileConfig.GetSettingDefault("NumeroScontriniStampanteAggiuntiva", "2")
        ' The backup flag, backup path and cleanup flag are read a second time here; these later
        ' reads decide the loaded values.
        mBackupAutomaticoStoricizzazione = lXMLFileConfig.GetSettingDefault("BackupAutomaticoStoricizzazione", "True")
        mPathBackupStoricizzazione = lXMLFileConfig.GetSettingDefault("PathBackupStoricizzazione", "c:\Temp\")
        mRipulisciDaArticoliNonUsati = lXMLFileConfig.GetSettingDefault("RipulisciDaArticoliNonUsati", "False")
        ' The CreaPLeOrdini settings are read together here: the flag, the two force flags, the
        ' quantity and the colour.
        mCreaPLeOrdini = lXMLFileConfig.GetSettingDefault("CreaPLeOrdini", "False")
        mForzaStagioneArticoliInCreaPLeOrdini = lXMLFileConfig.GetSettingDefault("ForzaStagioneArticoliInCreaPLeOrdini", "False")
        mForzaEsistenzaArticoliInCreaPLeOrdini = lXMLFileConfig.GetSettingDefault("ForzaEsistenzaArticoliInCreaPLeOrdini", "False")
        ' Converted to Integer on assignment.
        mQtaDefaultInCreaPLeOrdini = lXMLFileConfig.GetSettingDefault("QtaDefaultInCreaPLeOrdini", "0")
        ' The empty fallback makes this differ from ColoreDefault, which is read further down.
        mColoreDefaultInCreaPLeOrdini = lXMLFileConfig.GetSettingDefault("ColoreDefaultInCreaPLeOrdini", "")
        ' Read last in the CreaPLeOrdini block, though its property sits apart from that group in
        ' the class.
        mScontaPL = lXMLFileConfig.GetSettingDefault("ScontaPL", "False")
        ' RichiediBarcode and IDArticoloDaBarcode were read above as well; these later reads win.
        mRichiediBarcode = lXMLFileConfig.GetSettingDefault("RichiediBarcode", "True")
        mIDArticoloDaBarcode = lXMLFileConfig.GetSettingDefault("IDArticoloDaBarcode", "True")
        ' Key LunghezzaBarcode, not LunghezzaMinBarcode, feeds the minimum length. With both
        ' defaults at 13 the minimum and maximum are equal, so only 13-character barcodes fall in
        ' range until one of them is changed.
        mLunghezzaMinBarcode = lXMLFileConfig.GetSettingDefault("LunghezzaBarcode", "13")
        ' Converted to Integer on assignment.
        mLunghezzaMaxBarcode = lXMLFileConfig.GetSettingDefault("LunghezzaMaxBarcode", "13")
        ' Read after both barcode lengths.
        mBarcodeEAN = lXMLFileConfig.GetSettingDefault("BarcodeEAN", "True")
        ' Same key and default as the earlier read, so the loaded value does not change.
        mLunghezzaMinCodiceArticolo = lXMLFileConfig.GetSettingDefault("LunghezzaCodiceArticolo", "9")
        mLunghezzaMaxCodiceArticolo = lXMLFileConfig.GetSettingDefault("LunghezzaMaxCodiceArticolo", "9")
        ' First of two identical reads.
        mModalitaLibri = lXMLFileConfig.GetSettingDefault("ModalitaLibri", "False")
        ' Repeat of the line above.
        mModalitaLibri = lXMLFileConfig.GetSettingDefault("ModalitaLibri", "False")
        ' The empty fallback leaves no label file configured.
        mFileEtichettaBarcode = lXMLFileConfig.GetSettingDefault("FileEtichettaBarcode", "")
        mAbilitaStampeBarcode = lXMLFileConfig.GetSettingDefault("AbilitaStampeBarcode", "False")
        ' Key GestioneArticoliconStagione feeds the StagioneCommercialeDaStgArticolo property.
        mGestioneArticoliconStagione = lXMLFileConfig.GetSettingDefault("GestioneArticoliconStagione", "False")
        ' Converted to Boolean; the fallback is "True".
        mApriCassettoFineScontrino = lXMLFileConfig.GetSettingDefault("ApriCassettoFineScontrino", "True")
        mAbilitaStatisticheScontrino = lXMLFileConfig.GetSettingDefault("AbilitaStatisticheScontrino", "False")
        ' First of two reads of OPOSNomeStampante with the same fallback.
        mOPOSNomeStampante = lXMLFileConfig.GetSettingDefault("OPOSNomeStampante", "- NESSUNA -")
        mVisualizzaPunti = lXMLFileConfig.GetSettingDefault("VisualizzaPunti", "False")
        ' CDec parses the text in the current culture and keeps any fractional part. A file
        ' written under one decimal separator and read under another can therefore parse
        ' differently or fail.
        mEuroPerPunto = CDec(lXMLFileConfig.GetSettingDefault("EuroPerPunto", "0"))
        mChiediStagioneArticoli = lXMLFileConfig.GetSettingDefault("ChiediStagioneArticoli", "False")
        mStampaDirettamenteEtichette = lXMLFileConfig.GetSettingDefault("StampaDirettamenteEtichette", "False")
        ' A fallback with different text from the OPOSNomeStampante fallback.
        mStampanteEtichette = lXMLFileConfig.GetSettingDefault("StampanteEtichette", "NESSUNA")
        ' Converted to Integer on assignment.
        mTipoBarcode = lXMLFileConfig.GetSettingDefault("TipoBarcode", "0")
        mDeduzioniConSconti = lXMLFileConfig.GetSettingDefault("DeduzioniConSconti", "False")
        ' Both contact fields fall back to an empty string.
        mRecapitoTelefono = lXMLFileConfig.GetSettingDefault("RecapitoTelefono", "")
        mRecapitoMail = lXMLFileConfig.GetSettingDefault("RecapitoMail", "")
        ' SyncBen group: the path falls back to a fixed host name, followed by folder, user,
        ' password and prefix.
        mSyncBenFTPPath = lXMLFileConfig.GetSettingDefault("SyncBenFTPPath", "ftp.brand.example")
        ' The folder fallback has a slash on both sides.
        mSyncBenFTPFolder = lXMLFileConfig.GetSettingDefault("SyncBenFTPFolder", "/In/")
        ' User, password and prefix of the SyncBen group all fall back to an empty string.
        mSyncBenFTPUser = lXMLFileConfig.GetSettingDefault("SyncBenFTPUser", "")
        mSyncBenFTPPsw = lXMLFileConfig.GetSettingDefault("SyncBenFTPPsw", "")
        mSyncBenFTPPrefisso = lXMLFileConfig.GetSettingDefault("SyncBenFTPPrefisso", "")
        ' The BSBen and FCBen values are read here, in a block separate from the BSNeg values read
        ' earlier.
        mMinLenBSBen = lXMLFileConfig.GetSettingDefault("MinLenBSBen", "10")
        ' The default is written in the current culture, as the setter writes the value.
        mScontoBSBen = lXMLFileConfig.GetSettingDefault("ScontoBSBen", CStr(-0.30D))
        ' Converted to Decimal on assignment.
        mMaxAcquistoBSBen = lXMLFileConfig.GetSettingDefault("MaxAcquistoBSBen", "10")
        mPrefissoFCBen = lXMLFileConfig.GetSettingDefault("PrefissoFCBen", "B.")
        ' Read after PrefissoFCBen; both belong to the FCBen settings.
        mMinLenFCBen = lXMLFileConfig.GetSettingDefault("MinLenFCBen", "10")
        ' SyncFCBen group: a fixed host fallback, then folder, user, password and prefix, all with
        ' empty fallbacks.
        mSyncFCBenFTPPath = lXMLFileConfig.GetSettingDefault("SyncFCBenFTPPath", "ftp.cards.example")
        mSyncFCBenFTPFolder = lXMLFileConfig.GetSettingDefault("SyncFCBenFTPFolder", "")
        mSyncFCBenFTPUser = lXMLFileConfig.GetSettingDefault("SyncFCBenFTPUser", "")
        mSyncFCBenFTPPsw = lXMLFileConfig.GetSettingDefault("SyncFCBenFTPPsw", "")
        mSyncFCBenFTPPrefisso = lXMLFileConfig.GetSettingDefault("SyncFCBenFTPPrefisso", "")
        ' _PRIRIMEX group: path, user, password and two folders, read in that order.
        mSyncBenFTP_PRIRIMEXPath = lXMLFileConfig.GetSettingDefault("SyncBenFTP_PRIRIMEXPath", "ftp.vendor.example")
        mSyncBenFTP_PRIRIMEXUser = lXMLFileConfig.GetSettingDefault("SyncBenFTP_PRIRIMEXUser", "<FTP_USER>")
        mSyncBenFTP_PRIRIMEXPsw = lXMLFileConfig.GetSettingDefault("SyncBenFTP_PRIRIMEXPsw", "<FTP_PASSWORD>")
        ' Folder fallback with slashes on both sides, like the SyncBen folder.
        mSyncBenFTP_PRIRIMEXFolder = lXMLFileConfig.GetSettingDefault("SyncBenFTP_PRIRIMEXFolder", "/OUT/")
        ' The SyncFCBen _PRIRIMEX folder is read alongside the _PRIRIMEX group, though it has no
        ' path or user of its own.
        mSyncFCBenFTP_PRIRIMEXFolder = lXMLFileConfig.GetSettingDefault("SyncFCBenFTP_PRIRIMEXFolder", "/FC_ONH/")
        ' The three invoice settings are read together here.
        mChiediNDocOrigineFattura = lXMLFileConfig.GetSettingDefault("ChiediNDocOrigineFattura", "True")
        mChiediStampaAlSalvaFattura = lXMLFileConfig.GetSettingDefault("ChiediStampaAlSalvaFattura", "True")
        mAbilitaFatture = lXMLFileConfig.GetSettingDefault("AbilitaFatture", "False")
        ' Key CodiceIVAOmaggi feeds mCodIVAOmaggi.
        mCodIVAOmaggi = lXMLFileConfig.GetSettingDefault("CodiceIVAOmaggi", "E21")
        mSyncSitoWeb = lXMLFileConfig.GetSettingDefault("SyncSitoWeb", "False")
        ' Converted to no other type; it stays text.
        mcnnWeb = lXMLFileConfig.GetSettingDefault("cnnWeb", "")
        ' Converted to Integer on assignment.
        mTipoStampaContinuativi = lXMLFileConfig.GetSettingDefault("TipoStampaContinuativi", "1")
        ' The fallback already starts with a dot, so the getter returns it unchanged.
        mEstensioneFileFigurini = lXMLFileConfig.GetSettingDefault("EstensioneFileFigurini", ".tif")
        ' Relative default path, resolved against the current directory when used.
        mPathFileFigurini = lXMLFileConfig.GetSettingDefault("PathFileFigurini", ".\sketch\")
        mEsportaRecorsetStampaInTxt = lXMLFileConfig.GetSettingDefault("EsportaRecorsetStampaInTxt", "False")
        ' A fallback file path in the root of drive C.
        mEsportaRecorsetStampaInTxtNomeFile = lXMLFileConfig.GetSettingDefault("EsportaRecorsetStampaInTxtNomeFile", "C:\OUTPUT_PRINT.txt")
        ' Converted to Integer, so the fallback "10000" becomes 10000.
        mMaxQtaRiga = lXMLFileConfig.GetSettingDefault("MaxQtaRiga", "10000")
        ' Converted to Decimal, so the same fallback becomes the Decimal 10000.
        mMaxPrezzoRiga = lXMLFileConfig.GetSettingDefault("MaxPrezzoRiga", "10000")
        ' Read just before the import connection and queries it relates to by name.
        mImportAnagrafica = lXMLFileConfig.GetSettingDefault("ImportAnagrafica", "False")
        ' The import settings are read in the same order as the properties are declared, from the
        ' connection to the last query.
        mCnnImportAnagrafica = lXMLFileConfig.GetSettingDefault("CnnImportAnagrafica", "")
        mQryImportArticoli = lXMLFileConfig.GetSettingDefault("QryImportArticoli", "")
        mQryImportTaglie = lXMLFileConfig.GetSettingDefault("QryImportTaglie", "")
        mQryImportColori = lXMLFileConfig.GetSettingDefault("QryImportColori", "")
        mQryImportMarchi = lXMLFileConfig.GetSettingDefault("QryImportMarchi", "")
        mQryImportReparti = lXMLFileConfig.GetSettingDefault("QryImportReparti", "")
        mQryImportSesso = lXMLFileConfig.GetSettingDefault("QryImportSesso", "")
        mQryImportGruppo = lXMLFileConfig.GetSettingDefault("QryImportGruppo", "")
        mQryImportFamiglia = lXMLFileConfig.GetSettingDefault("QryImportFamiglia", "")
        mQryImportFascia = lXMLFileConfig.GetSettingDefault("QryImportFascia", "")
        mQryImportTipologia = lXMLFileConfig.GetSettingDefault("QryImportTipologia", "")
        mQryImportUscita = lXMLFileConfig.GetSettingDefault("QryImportUscita", "")
        mQryImportStagione = lXMLFileConfig.GetSettingDefault("QryImportStagione", "")
        ' The XLS connection is read after the twelve import queries.
        mCnnImportDaXLS = lXMLFileConfig.GetSettingDefault("CnnImportDaXLS", "")
        ' Split on an empty stored string returns one empty element, so with the default "" the
        ' list holds a single "" entry rather than being empty. Callers that test Count see 1.
        mChiediNoteArticoli = Split(lXMLFileConfig.GetSettingDefault("ChiediNoteArticoli", ""), ",").ToList
        ' Read after the list, with an empty-string fallback.
        mDicituraPrivacy = lXMLFileConfig.GetSettingDefault("DicituraPrivacy", "")

        ' Local target for TryParse, which needs a variable it can write the parsed number into.
        Dim lngActivationKey As Long
        ' A missing, empty or non-numeric key, or a number outside the Long range, leaves the key
        ' at 0 instead of throwing during startup.
        If Long.TryParse(lXMLFileConfig.GetSettingDefault("ActivationKey", "0"), lngActivationKey) Then
            ' Reached only when the whole text parsed as a Long.
            mActivationKey = lngActivationKey
        Else
            ' TryParse already leaves lngActivationKey at 0 on failure; this branch also sets the
            ' field explicitly.
            mActivationKey = 0
        End If
        ' Activated is never read from the file, so every load resets it to False until code sets
        ' it again during the run.
        mActivated = False
        ' MaxSalvataggi has no key in the file; every load restores 50, and any value set earlier
        ' in the session is lost.
        mMaxSalvataggi = 50
        ' AbilitaGruppiTaglie was read above with the same default; this read overwrites it.
        mAbilitaGruppiTaglie = lXMLFileConfig.GetSettingDefault("AbilitaGruppiTaglie", "False")
        ' Converted to Boolean; the fallback is "True".
        mStampaBarcodeInScontrino = lXMLFileConfig.GetSettingDefault("StampaBarcodeInScontrino", "True")
        ' Converted to Boolean on assignment.
        mMessaggiDebugCassa = lXMLFileConfig.GetSettingDefault("MessaggiDebugCassa", "False")
        ' The Disabilita flags are read from here on, each from its own key.
        mDisabilitaTagliaColore = lXMLFileConfig.GetSettingDefault("DisabilitaTagliaColore", "False")
        mDisabilitaStagione = lXMLFileConfig.GetSettingDefault("DisabilitaStagione", "False")
        ' Key DisabilitaUscita feeds the DisabilitaUscitaOrdine property.
        mDisabilitaUscita = lXMLFileConfig.GetSettingDefault("DisabilitaUscita", "False")
        ' Key DisabilitaViaggio feeds the DisabilitaNrViaggioPL property.
        mDisabilitaViaggio = lXMLFileConfig.GetSettingDefault("DisabilitaViaggio", "False")
        mDisabilitaReparto = lXMLFileConfig.GetSettingDefault("DisabilitaReparto", "False")
        mDisabilitaGruppo = lXMLFileConfig.GetSettingDefault("DisabilitaGruppo", "False")
        mDisabilitaFamiglia = lXMLFileConfig.GetSettingDefault("DisabilitaFamiglia", "False")
        ' Its fallback is "True", while the other Disabilita reads fall back to "False".
        mDisabilitaTipologia = lXMLFileConfig.GetSettingDefault("DisabilitaTipologia", "True")
        mDisabilitaSesso = lXMLFileConfig.GetSettingDefault("DisabilitaSesso", "False")
        ' Text fallback for the size code.
        mTagliaDefault = lXMLFileConfig.GetSettingDefault("TagliaDefault", "ST")
        ' A text fallback, so "000" stays three characters instead of becoming the number 0.
        mColoreDefault = lXMLFileConfig.GetSettingDefault("ColoreDefault", "000")
        ' Converted to Boolean on assignment.
        mMarchioGruppoFamigliaGerarchici = lXMLFileConfig.GetSettingDefault("MarchioGruppoFamigliaGerarchici", "False")
        ' Second read of ChiediNoteArticoli with the same key and default. It builds a new list
        ' that replaces the one from the earlier read.
        mChiediNoteArticoli = Split(lXMLFileConfig.GetSettingDefault("ChiediNoteArticoli", ""), ",").ToList
        ' OPOSNomeStampante, DeduzioniConSconti, EseguibileCassa and TestataScontrinoAggiuntivo
        ' are each read a second time here with the same defaults.
        mOPOSNomeStampante = lXMLFileConfig.GetSettingDefault("OPOSNomeStampante", "- NESSUNA -")
        mDeduzioniConSconti = lXMLFileConfig.GetSettingDefault("DeduzioniConSconti", "False")
        mEseguibileCassa = lXMLFileConfig.GetSettingDefault("EseguibileCassa", "c:\stfisc.exe")
        mTestataScontrinoAggiuntivo = lXMLFileConfig.GetSettingDefault("TestataScontrinoAggiuntivo", "COMPILARE IL CAMPO" & vbCrLf & "TestataScontrinoAggiuntivo")
        ' The fiscal closing-string settings follow: the flag, the text and the length.
        mStampaStringaFinaleScontrinoFiscale = lXMLFileConfig.GetSettingDefault("StampaStringaFinaleScontrinoFiscale", "False")
        ' Multi-line default; vbCrLf separates the two printed lines.
        mStringaFinaleScontrinoFiscale = lXMLFileConfig.GetSettingDefault("StringaFinaleScontrinoFiscale", "GRAZIE PER LA PREFERENZA" & vbCrLf & "BUONA GIORNATA")
        ' The length is kept as a String field, so callers convert it before doing arithmetic with
        ' it.
        mLunghezzaStringaFinaleScontrinoFiscale = lXMLFileConfig.GetSettingDefault("LunghezzaStringaFinaleScontrinoFiscale", "20")
        ' The non-fiscal opening-string settings follow the same pattern as the fiscal closing
        ' string above.
        mStampaStringaInizialeScontrinoNonFiscale = lXMLFileConfig.GetSettingDefault("StampaStringaInizialeScontrinoNonFiscale", "False")
        ' Multi-line default joined by vbCrLf, like the closing string above.
        mStringaInizialeScontrinoNonFiscale = lXMLFileConfig.GetSettingDefault("StringaInizialeScontrinoNonFiscale", "SCONTRINO DI CORTESIA" & vbCrLf & "BUONA SPESA")
        ' Kept as a String like LunghezzaStringaFinaleScontrinoFiscale, so callers convert it
        ' before use.
        mLunghezzaStringaInizialeScontrinoNonFiscale = lXMLFileConfig.GetSettingDefault("LunghezzaStringaInizialeScontrinoNonFiscale", "20")
        ' StampaBarcodeGrafico was read above; this is the read that remains.
        mStampaBarcodeGrafico = lXMLFileConfig.GetSettingDefault("StampaBarcodeGrafico", "False")
        ' Key CalcolaCMPperTagliaColore feeds the calcolaCMPperTagliaColore property.
        mCalcolaCMPperTagliaColore = lXMLFileConfig.GetSettingDefault("CalcolaCMPperTagliaColore", "False")
        ' Converted to Boolean on assignment.
        mNumeroContatoreBollaProgressivoInclusiEliminati = lXMLFileConfig.GetSettingDefault("NumeroContatoreBollaProgressivoInclusiEliminati", "False")
        ' The last block of flags is read here, each with a fallback of "False".
        mInterfacciaTouch = lXMLFileConfig.GetSettingDefault("InterfacciaTouch", "False")
        mAbilitaScontoSoloDaServer = lXMLFileConfig.GetSettingDefault("AbilitaScontoSoloDaServer", "False")
        mElaborazioneCassaSemplice = lXMLFileConfig.GetSettingDefault("ElaborazioneCassaSemplice", "False")
        ' Read just before its path.
        mSyncBenByTool = lXMLFileConfig.GetSettingDefault("SyncBenByTool", "False")
        ' A fixed folder on drive C as the fallback; this is the last value the method reads.
        mSyncBenByToolPath = lXMLFileConfig.GetSettingDefault("SyncBenByToolPath", "C:\MonitorNegozio\data\")

        ' Drops the reference to the reader before the document below is loaded from the same
        ' path.
        lXMLFileConfig = Nothing
        ' The document is created only after every field above has been assigned.
        lXMLDoc = New System.Xml.XmlDocument
        ' Load parses the whole file. If the file is missing or not well-formed XML it throws
        ' here, after every field above has already been assigned.
        lXMLDoc.Load(Application.StartupPath & "\ConfigurationFiles\Generale.xml")
    End Sub


End Class
End Namespace
