' Keeps a list of favourite stamp settings, loads and saves it as UTF-8 XML in a Data folder under
' the current directory, and tracks which entry is in use through a per-entry flag. XMLRead
' replaces FavoStampsArray from the file and XMLWrite overwrites the file from it. Both return
' False on failure instead of throwing. ClearUseThis, SetUseThis, GetUseThis and IsSame walk the
' same list, and IsSame yields the index that SetUseThis expects. The nested StampData type holds
' one stamp's size, shape, colour, group and image path.
Imports System.IO

Public Class C_stamp

    ''' <summary>
    ''' Expected to hold only StampData objects. Every loop below casts each element, so any other
    ''' element type raises an exception that the method's Catch absorbs.
    ''' </summary>
    Public FavoStampsArray As ArrayList

    Private FavoStamps() As StampData = {}
    Private Const XMLFileName As String = "FavoriteStamps.xml"

    '設定データをＸＭＬファイルから読み込む
    Public Function XMLRead() As Boolean
        Try
            'ファイルが見つからなかったら、無視する
            Dim appPath As String = Path.Combine(System.Environment.CurrentDirectory, "Data")
            If Not File.Exists(Path.Combine(appPath, XMLFileName)) Then
                ' A missing file counts as success, and the list is left as it was, which is empty
                ' right after New.
                Return True
            End If

            '拡張型の配列に変換
            Dim extraTypeList As System.Type() = New Type() {GetType(StampData)}
            ' Passing StampData as an extra type lets the serializer read and write StampData
            ' elements inside the untyped ArrayList.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(ArrayList), extraTypeList)
            'UTF8でXMLファイルを読込
            ' The whole list is replaced only when parsing succeeds. On any exception the old list
            ' stays, the file is closed and the result is False.
            Using sr As New StreamReader(Path.Combine(appPath, XMLFileName), New System.Text.UTF8Encoding(False))
                Me.FavoStampsArray = CType(serializer.Deserialize(sr), ArrayList)
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function XMLWrite() As Boolean
        Try
            '拡張型の配列に変換
            Dim appPath As String = Path.Combine(System.Environment.CurrentDirectory, "Data")
            If Not Directory.Exists(appPath) Then
                Directory.CreateDirectory(appPath)
            End If
            Dim extraTypeList As System.Type() = New Type() {GetType(StampData)}

            ' Serialization reads the public properties, so PointerFile is written through its
            ' getter. An image path that no longer exists is therefore saved as the fallback
            ' Images path.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(ArrayList), extraTypeList)
            'UTF8でXMLファイルを書き込む
            Using sw As New StreamWriter(Path.Combine(appPath, XMLFileName), False, New System.Text.UTF8Encoding(False))
                'シリアル化し、XMLファイルに保存する
                serializer.Serialize(sw, Me.FavoStampsArray)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub New()
        Me.FavoStampsArray = New ArrayList
    End Sub

    ''' <summary>
    ''' SetUseThis does not clear other flags, and GetUseThis returns only the first flagged entry.
    ''' Call this first to keep a single entry in use. If an element fails the cast, the loop stops
    ''' and later entries keep their flags.
    ''' </summary>
    Public Sub ClearUseThis()
        Try
            For Each ptr As StampData In Me.FavoStampsArray
                ptr.IsUseThis = False
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetUseThis() As StampData
        Try
            For Each ptr As StampData In Me.FavoStampsArray
                If ptr.IsUseThis Then
                    ' Clone resets IsUseThis, so changes the caller makes to the returned copy
                    ' never reach the list.
                    Return ptr.Clone()
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub SetUseThis(ByVal ptr As StampData, idx As Integer)
        Try
            ' An out-of-range index does nothing. For example, the -1 that IsSame returns for no
            ' match is ignored here.
            If idx >= 0 And idx < Me.FavoStampsArray.Count Then
                Dim chgStamp As StampData = CType(Me.FavoStampsArray(idx), StampData)
                chgStamp.CircleWide = ptr.CircleWide
                chgStamp.GroupName = ptr.GroupName
                chgStamp.Height = ptr.Height
                chgStamp.Width = ptr.Width
                ' Reading ptr.PointerFile copies the resolved path, which becomes the fallback
                ' image if ptr's file does not exist.
                chgStamp.PointerFile = ptr.PointerFile
                chgStamp.StampColor = ptr.StampColor
                chgStamp.StampForm = ptr.StampForm
                chgStamp.IsUseThis = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the first entry whose seven values equal those of from,
    ''' ignoring IsUseThis. For example, with three entries where only the second matches, the
    ''' result is 1. No match gives -1, and any exception, such as from being Nothing, gives -99.
    ''' </summary>
    Public Function IsSame(from As StampData) As Integer
        Try
            Dim seekCnt As Integer = 0
            For Each ptr As StampData In Me.FavoStampsArray
                ' PointerFile is compared through its getters. Two entries whose different image
                ' files are both missing both resolve to the fallback path and count as equal.
                If (ptr.CircleWide = from.CircleWide And _
                    ptr.GroupName = from.GroupName And _
                    ptr.Height = from.Height And _
                    ptr.Width = from.Width And _
                    ptr.PointerFile = from.PointerFile And _
                    ptr.StampColor = from.StampColor And _
                    ptr.StampForm = from.StampForm) Then
                    Return seekCnt
                End If
                seekCnt += 1
            Next
            Return -1
        Catch ex As Exception
            Return -99
        End Try
    End Function

    Public Class StampData
        Enum StampFormID
            NORMAL
            NORMALnoIMAGE
            CIRCLE
            CIRCLEnoIMAGE
            SQUARE
            SQUAREnoIMAGE
            SQUAREFRAME
            SQUAREFRAMEnoIMAGE
        End Enum
        'イメージファイルのパス
        Dim pPointerFile As String
        Public Property PointerFile As String
            Get
                ' The fallback is a relative path, resolved against the current directory rather
                ' than the startup folder used in New.
                If File.Exists(pPointerFile) Then
                    Return (pPointerFile)
                Else
                    Return (Path.Combine("Images", "point2.png"))
                End If

            End Get
            Set(value As String)
                pPointerFile = value
            End Set
        End Property

        'スタンプのベースサイズ(元画像のサイズ）
        Dim pSizeBaseWidth As Integer
        Public Property Width As Integer
            Get
                Return pSizeBaseWidth
            End Get
            Set(value As Integer)
                pSizeBaseWidth = value
            End Set
        End Property

        Dim pSizeBaseHeight As Integer
        Public Property Height As Integer
            Get
                Return pSizeBaseHeight
            End Get
            Set(value As Integer)
                pSizeBaseHeight = value
            End Set
        End Property

        ''' <summary>
        ''' CircleWide starts at 0 and New does not set it.
        ''' </summary>
        Dim pSizeBaseCircleWide As Integer = 0
        Public Property CircleWide As Integer
            Get
                Return pSizeBaseCircleWide
            End Get
            Set(value As Integer)
                pSizeBaseCircleWide = value
            End Set
        End Property

        'スタンプの形状
        Dim pStampForm As StampFormID
        Public Property StampForm As StampFormID
            Get
                Return pStampForm
            End Get
            Set(value As StampFormID)
                pStampForm = value
            End Set
        End Property

        Dim pStampColor As String
        Public Property StampColor As String
            Get
                Return pStampColor
            End Get
            Set(value As String)
                pStampColor = value
            End Set
        End Property

        'スタンプのグループ
        Dim pGroupName As String = "グループなし"
        Public Property GroupName As String
            Get
                Return pGroupName
            End Get
            Set(value As String)
                pGroupName = value
            End Set
        End Property

        '使用中かどうか
        Dim pUseThis As Boolean
        Public Property IsUseThis As Boolean
            Get
                Return pUseThis
            End Get
            Set(value As Boolean)
                pUseThis = value
            End Set

        End Property

        '初期化処理
        Public Sub New()
            Me.pSizeBaseHeight = 80
            Me.pSizeBaseWidth = 80
            ' The default image path is absolute, under the application's startup folder.
            Me.pPointerFile = Path.Combine(Application.StartupPath, "Images", "point2.png")
            ' The colour is kept as its name string, here "DeepPink", rather than as a Color
            ' value.
            Me.pStampColor = System.Drawing.Color.DeepPink.Name
            Me.pStampForm = StampFormID.NORMAL
            Me.pUseThis = False
        End Sub

        '値のコピー
        'pUseThisはFalse
        Function Clone() As StampData
            ' New first applies the defaults, and then each field is overwritten. Copying the
            ' private fields directly keeps the raw PointerFile value, without the getter's
            ' fallback.
            Dim newStampData As New StampData
            newStampData.pSizeBaseCircleWide = Me.pSizeBaseCircleWide
            newStampData.pSizeBaseHeight = Me.pSizeBaseHeight
            newStampData.pSizeBaseWidth = Me.pSizeBaseWidth
            newStampData.pStampColor = Me.pStampColor
            newStampData.pStampForm = Me.pStampForm
            newStampData.pPointerFile = Me.pPointerFile
            newStampData.pGroupName = Me.pGroupName
            newStampData.IsUseThis = False
            Return newStampData
        End Function

    End Class

End Class
