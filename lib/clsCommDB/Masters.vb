Namespace clsSYOHN
    ''' <summary>商品マスタ SYOHN</summary>
    Public Class mclsSYOHN
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mstrNM As String
            Public mstrHINBAN As String
            Public mintBUMON As Integer
            Public mintSIIRE As Integer
            Public mintMAKER As Integer
            Public mintKISETU As Integer
            Public mstrCOLOR As String
            Public mintCOLONO As Integer
            Public mstrSSIZE As String
            Public mintSIZENO As Integer
            Public mintURITAX As Integer
            Public mintSIRTAX As Integer
            Public mintNKUBN1 As Integer
            Public mintSETKUB As Integer
            Public mintHINKUBN1 As Integer
            Public mintHINKUBN2 As Integer
            Public mintKIKAKCD1 As Integer
            Public mintKIKAKCD2 As Integer
            Public mintKIKAKCD3 As Integer
            Public mintKIKAKCD4 As Integer
            Public mintKIKAKCD5 As Integer
            Public mintKIKAKCD6 As Integer
            Public mintITAK As Integer
            Public mintPRES As Integer
            Public mintGENKA As Integer
            Public mdecDKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
            Public mintDELDATE As Integer
        End Structure

        ''' <summary>
        ''' Slot 0 holds the key going into fnc商品_get and the result coming out.
        ''' </summary>
        Public mudtSYOHN() As Data = New Data(0) {}
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Reads product mudtSYOHN(0).mlngCD of mintKAISYA into mudtSYOHN(0): the row of store
        ''' mintTENPO, else the all-stores row (TENPO 0). Deleted ones too (mintDELDATE &lt;&gt; 0).</summary>
        Public Function fnc商品_get() As Boolean
            ' The key is copied before slot 0 is overwritten by the result.
            Dim udtKey As Data = mudtSYOHN(0)
            ' TENPO DESC LIMIT 1 prefers the store's own row. With rows for store 5 and store 0
            ' and mintTENPO = 5, the store 5 row is read. With mintTENPO = 0, only the TENPO 0 row
            ' can match.
            Dim r As DataRow = clsCommDB.fncRow(mobjCommDB, "SELECT * FROM SYOHN WHERE KAISYA = @p0 AND CD = @p1" &
                                                " AND TENPO IN (@p2, 0) ORDER BY TENPO DESC LIMIT 1", udtKey.mintKAISYA, udtKey.mlngCD, udtKey.mintTENPO)
            ' On a miss, slot 0 keeps the key values the caller set.
            If r Is Nothing Then Return False
            mudtSYOHN(0) = clsCommDB.fncFill(r, New Data)
            Return True
        End Function

        Public Sub sub商品_Clear_All()
            ' Leaves a single empty slot 0, so the key has to be set again before the next read.
            mudtSYOHN = New Data(0) {}
        End Sub
    End Class
End Namespace

Namespace clsBUMON
    ''' <summary>部門マスタ BUMON</summary>
    Public Class mclsBUMON
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mstrNM As String
            Public mintURITAX As Integer
            Public mintNKUBN1 As Integer
            Public mintIKUBN As Integer
            Public mintSIZEKUBN As Integer
            Public mdecGENKARITU As Decimal
            Public mintDELDATE As Integer
        End Structure

        ''' <summary>
        ''' Slot 0 is both the key going in and the result coming out.
        ''' </summary>
        Public mudtBUMON() As Data = New Data(0) {}
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Reads live department mudtBUMON(0).mintCD of mintKAISYA into mudtBUMON(0).</summary>
        Public Function fnc部門_get() As Boolean
            ' Unlike the product read, deleted departments are not found, and there is no store
            ' fallback.
            Dim r As DataRow = clsCommDB.fncRow(mobjCommDB, "SELECT * FROM BUMON WHERE KAISYA = @p0 AND CD = @p1 AND DELDATE = 0",
                                                mudtBUMON(0).mintKAISYA, mudtBUMON(0).mintCD)
            ' On a miss, slot 0 keeps the key values.
            If r Is Nothing Then Return False
            mudtBUMON(0) = clsCommDB.fncFill(r, New Data)
            Return True
        End Function
    End Class
End Namespace

Namespace clsKMF
    ''' <summary>顧客マスタ KMF</summary>
    Public Class mclsKMF
        Public Structure Data
            Public mlngCD As Long
            Public mstrNM As String
        End Structure

        Public mintKaisya As Integer
        Public mudtKMF() As Data = New Data(0) {}
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Reads live customer lngCCD of mintKaisya into mudtKMF(0) (cleared when not found).</summary>
        Public Function fncGetByCCD(ByVal lngCCD As Long) As Boolean
            mudtKMF(0) = New Data
            ' CCD is selected as CD, matching the field mlngCD.
            Dim r As DataRow = clsCommDB.fncRow(mobjCommDB, "SELECT CCD AS CD, NM FROM KMF WHERE KAISYA = @p0 AND CCD = @p1 AND DELDATE = 0",
                                                mintKaisya, lngCCD)
            If r Is Nothing Then Return False
            mudtKMF(0) = clsCommDB.fncFill(r, New Data)
            Return True
        End Function
    End Class
End Namespace

Namespace clsSETMF
    ''' <summary>セットマスタ SETMF</summary>
    Public Class mclsSETMF
        Public Structure Data
            Public mintGYO As Integer
            Public mlngJAN As Long
            Public mdecKOSU As Decimal
            Public mdecDKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
        End Structure

        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long
        Public mudtSETMF() As Data = New Data(0) {}
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Parts of set mlngCd (company mintKaisya, store mintTenpo) into mudtSETMF(1..n) in
        ''' GYO order; returns n (0 = none), negative on error.</summary>
        Public Function fncGetAll() As Integer
            ' The store must match exactly. There is no fallback to store 0 as in the product
            ' read.
            Dim dtb As DataTable = clsCommDB.fncTable(mobjCommDB, "SELECT GYO, JAN, KOSU, DKIN, DKINS, UKIN, UKINS FROM SETMF" &
                                                      " WHERE KAISYA = @p0 AND TENPO = @p1 AND CD = @p2 ORDER BY GYO", mintKaisya, mintTenpo, mlngCd)
            ' When fncTable returns Nothing, the previous mudtSETMF stays in place.
            If dtb Is Nothing Then Return -1
            ' Sized rows + 1, with slot 0 left empty. No rows leaves a single empty slot and
            ' returns 0.
            mudtSETMF = New Data(dtb.Rows.Count) {}
            For i As Integer = 1 To dtb.Rows.Count
                ' DataTable rows are 0-based, so part i comes from row i - 1.
                mudtSETMF(i) = clsCommDB.fncFill(dtb.Rows(i - 1), New Data)
            Next
            Return dtb.Rows.Count
        End Function
    End Class
End Namespace

Namespace clsSNAME
    ''' <summary>その他名称 SNAME (MAIN 3 季節, 8 色, 9 サイズ, 20 客層, 91..93 顧客分類)</summary>
    Public Class mclsSNAME
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM As String
        End Structure

        ''' <summary>
        ''' Slot 0 carries the key going in and the name coming out.
        ''' </summary>
        Public mudtSNAME() As Data = New Data(0) {}
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Name of mudtSNAME(0) (mintKAISYA, mintMAIN, mlngSUB) into its mstrNM.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                ' Cleared first so that a miss leaves an empty name.
                .mstrNM = ""
                Dim r As DataRow = clsCommDB.fncRow(mobjCommDB, "SELECT NM FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2",
                                                    .mintKAISYA, .mintMAIN, .mlngSUB)
                If r Is Nothing Then Return False
                ' A NULL name reads as "". Trailing spaces are removed.
                .mstrNM = If(IsDBNull(r("NM")), "", CStr(r("NM")).TrimEnd())
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsTANTO
    ''' <summary>担当者マスタ TANTO</summary>
    Public Class mclsTANTO
        ''' <summary>
        ''' mintKAISYA and mlngCD are the inputs. The name, password and level are filled by
        ''' fncTANTO_Check.
        ''' </summary>
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""
        Public mintPassWord As Integer
        Public mintLevel As Integer
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>True when staff mlngCD of mintKAISYA is live; sets name, password (0 = none) and level.</summary>
        Public Function fncTANTO_Check() As Boolean
            ' Reset first, so a missing or deleted staff member leaves an empty name, password 0
            ' and level 0.
            mstrTANTO_Name = ""
            mintPassWord = 0
            mintLevel = 0
            Dim r As DataRow = clsCommDB.fncRow(mobjCommDB, "SELECT NM, PASSWORD, TLEVEL FROM TANTO WHERE KAISYA = @p0 AND CD = @p1 AND DELDATE = 0",
                                                mintKAISYA, mlngCD)
            If r Is Nothing Then Return False
            mstrTANTO_Name = If(IsDBNull(r("NM")), "", CStr(r("NM")).TrimEnd())
            ' A NULL password reads as 0, the same as having none.
            mintPassWord = If(IsDBNull(r("PASSWORD")), 0, CInt(r("PASSWORD")))
            ' A NULL level reads as 0.
            mintLevel = If(IsDBNull(r("TLEVEL")), 0, CInt(r("TLEVEL")))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    ''' <summary>システム(会社)マスタ SYSTM</summary>
    Public Class mclsSYSTM
        Public Structure Data
            Public mstrNM As String
            Public mstrADDR1 As String
            Public mstrADDR2 As String
            Public mstrTEL As String
            Public mstrFAX As String
            Public mdecTAXRITU As Decimal
            Public mintHASU As Integer
            Public mintNHASU As Integer
            Public mintRNDURI As Integer
            Public mintRNDGEN As Integer
            Public mintBUMONCD As Integer
            Public mintMAXGYO As Integer
            Public mintFUNC12 As Integer
            Public mintCOLORNM As Integer
            Public mintSIZENM As Integer
            Public mintSKEINEBIKI As Integer
            Public mintPRINTMEMO As Integer
        End Structure

        ''' <summary>
        ''' Only slot 0 is used, holding the last company read.
        ''' </summary>
        Public mudtSYSTM() As Data = New Data(0) {}
        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            mobjCommDB = objCommDB
        End Sub

        ''' <summary>Reads company intKaisya's record into mudtSYSTM(0).</summary>
        Public Function fncSYSTM_get(ByVal intKaisya As Integer) As Boolean
            ' There is no DELDATE condition here, so the company row is read in any state.
            Dim r As DataRow = clsCommDB.fncRow(mobjCommDB, "SELECT * FROM SYSTM WHERE KAISYA = @p0", intKaisya)
            If r Is Nothing Then Return False
            ' On a miss, the previous contents of slot 0 stay.
            mudtSYSTM(0) = clsCommDB.fncFill(r, New Data)
            Return True
        End Function
    End Class
End Namespace
