''' <summary>
''' Holds the data for one label record as string properties plus a quantity and an output path.
''' Most properties just store and return their backing fields, but two setters do more. The
''' FilePath setter changes the assigned path so that it names a file that does not yet exist. The
''' Qty setter reads the PrintFullPage registry setting through ReadRegistry and may raise the
''' stored quantity so labels fill whole pages. Because that read happens on each assignment, the
''' stored quantity reflects the setting at the moment Qty is set.
''' </summary>
Public Class Label

    Protected _LabelId As String
    Protected _SkuId As String
    Protected _FilePath As String
    ''' <summary>
    ''' The initializer sets 1 directly, so the full-page rounding in the Qty setter does not apply
    ''' until Qty is assigned.
    ''' </summary>
    Protected _Qty As Integer = 1
    Protected _Tier As String
    Protected _Vintage As String
    Protected _VarData As String
    Protected _PrdStatement As String
    Protected _BotSize As String
    Protected _Sku As String
    Protected _SkuDesc As String
    Protected _AlcContent As String
    Protected _Sequence As String
    Protected _MiscWineInfo As String
    Protected _TxtFilePath As String
    Protected _OrderNum As String
    Protected _ShipmentId As String
    Protected _ProductId As String

    Public Property LabelId() As String
        Get
            Return _LabelId
        End Get
        Set(ByVal value As String)
            _LabelId = value
        End Set
    End Property
    Public Property SkuId() As String
        Get
            Return _SkuId
        End Get
        Set(ByVal value As String)
            _SkuId = value
        End Set
    End Property
    Public Property FilePath() As String
        Get
            Return _FilePath
        End Get
        Set(ByVal value As String)
            'Prevent overwriting files
            Dim strFolder As String
            Dim strFileName As String
            Dim strExtension As String

            ' The name and extension are taken once from the original value, so each retry is
            ' built from the same base rather than stacking suffixes.
            strFileName = System.IO.Path.GetFileNameWithoutExtension(value)
            strExtension = System.IO.Path.GetExtension(value)
            strFolder = Add_Trailing_BackSlash(System.IO.Path.GetDirectoryName(value))

            Dim i As Integer = 1
            ' Tries numbered suffixes in order until a free name is found; for example, if
            ' C:\Labels\a.pdf and C:\Labels\a_1.pdf both exist, the stored path becomes
            ' C:\Labels\a_2.pdf. A path that is not taken is stored unchanged.
            While (System.IO.File.Exists(value))
                value = strFolder & strFileName & "_" & i & strExtension
                i += 1
            End While

            _FilePath = value
        End Set
    End Property
    Public Property Qty() As Integer
        Get
            Return _Qty
        End Get
        Set(ByVal value As Integer)
            ' The raw value is stored first so the rounding below starts from it, and so a failed
            ' registry read still leaves the assigned value in place.
            _Qty = value

            'Q - the base qty variable needs to be updated whether we're printing pages or not because graphics qty default to this value

            Dim bolPrintFullPage As Boolean

            Try
                bolPrintFullPage = (ReadRegistry("PrintFullPage") = -1)
            Catch ex As Exception
                ' A failed read stores -1 for later calls, but in this call bolPrintFullPage stays
                ' False, so no rounding happens now.
                Call WriteToRegistry("PrintFullPage", -1)
            End Try

            ' Change qty to fill up page with labels
            If bolPrintFullPage Then
                ' Full-page quantities follow the sequence 2, 5, 8, 11 and so on, which is 2 plus
                ' a multiple of 3; anything below 2, including zero or negatives, becomes 2.
                If _Qty < 2 Then
                    _Qty = 2
                Else
                    ' Me.Qty reads back _Qty, which already holds the new value. For example, 6
                    ' gives (6 - 2) Mod 3 = 1, so 2 is added and the quantity becomes 8, while 5
                    ' gives remainder 0 and stays 5.
                    Dim intRemainder As Integer = (Me.Qty - 2) Mod 3
                    If intRemainder <> 0 Then _Qty = _Qty + (3 - intRemainder)
                End If
            End If

        End Set
    End Property
    Public Property Tier() As String
        Get
            Return _Tier
        End Get
        Set(ByVal value As String)
            _Tier = value
        End Set
    End Property
    Public Property Vintage() As String
        Get
            Return _Vintage
        End Get
        Set(ByVal value As String)
            _Vintage = value
        End Set
    End Property
    Public Property VarData() As String
        Get
            Return _VarData
        End Get
        Set(ByVal value As String)
            _VarData = value
        End Set
    End Property
    Public Property PrdStatement() As String
        Get
            Return _PrdStatement
        End Get
        Set(ByVal value As String)
            _PrdStatement = value
        End Set
    End Property
    Public Property BotSize() As String
        Get
            Return _BotSize
        End Get
        Set(ByVal value As String)
            _BotSize = value
        End Set
    End Property
    Public Property Sku() As String
        Get
            Return _Sku
        End Get
        Set(ByVal value As String)
            _Sku = value
        End Set
    End Property
    Public Property Sku_Desc() As String
        Get
            Return _SkuDesc
        End Get
        Set(ByVal value As String)
            _SkuDesc = value
        End Set
    End Property
    Public Property Alc_Content() As String
        Get
            Return _AlcContent
        End Get
        Set(ByVal value As String)
            _AlcContent = value
        End Set
    End Property
    Public Property Sequence() As String
        Get
            Return _Sequence
        End Get
        Set(ByVal value As String)
            _Sequence = value
        End Set
    End Property
    Public Property MiscWineInfo() As String
        Get
            Return _MiscWineInfo
        End Get
        Set(ByVal value As String)
            _MiscWineInfo = value
        End Set
    End Property
    Public Property TxtFilePath() As String
        Get
            Return _TxtFilePath
        End Get
        Set(ByVal value As String)
            _TxtFilePath = value
        End Set
    End Property
    Public Property OrderNum() As String
        Get
            Return _OrderNum
        End Get
        Set(ByVal value As String)
            _OrderNum = value
        End Set
    End Property
    Public Property ShipmentId() As String
        Get
            Return _ShipmentId
        End Get
        Set(ByVal value As String)
            _ShipmentId = value
        End Set
    End Property
    Public Property ProductId() As String
        Get
            Return _ProductId
        End Get
        Set(ByVal value As String)
            _ProductId = value
        End Set
    End Property

End Class
