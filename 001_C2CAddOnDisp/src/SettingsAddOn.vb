''' <summary> 
''' アドオン設定クラス
''' </summary> 
''' <remarks></remarks>
Public Class SettingsAddOn
    ''' <summary>
    ''' XmlSerializer writes each public read/write property as an element named after it. Renaming
    ''' a property means existing files no longer supply that value, and it reads back as 0. Every
    ''' field is an Integer, so a default file written by DataManager.WriteFile stores 0 for each
    ''' one.
    ''' </summary>
    Private _addOn As Integer
    Private _toDialMinDigit As Integer
    ''' <summary>
    ''' FirstCharInfo is a structure, so ToDialFirstChar returns a copy. Edit a local copy and
    ''' assign it back, otherwise the change never reaches the object that WriteFile serializes.
    ''' </summary>
    Private _toDialFirstChar As FirstCharInfo
    ''' <summary>
    ''' Voice and Image are plain Integers with no range check. Whatever the file holds is accepted
    ''' as is.
    ''' </summary>
    Private _voice As Integer
    Private _image As Integer

    '追加項目設定_利用可否 
    Public Property AddOn() As Integer
        Get
            Return Me._addOn
        End Get
        Set(ByVal value As Integer)
            Me._addOn = value
        End Set
    End Property

    '発信番号最小桁数 
    Public Property ToDialMinDigit() As Integer
        Get
            Return Me._toDialMinDigit
        End Get
        Set(ByVal value As Integer)
            Me._toDialMinDigit = value
        End Set
    End Property

    '発信番号先頭文字 
    Public Property ToDialFirstChar() As FirstCharInfo
        Get
            Return Me._toDialFirstChar
        End Get
        Set(ByVal value As FirstCharInfo)
            Me._toDialFirstChar = value
        End Set
    End Property

    '発信分類_音声 
    Public Property Voice() As Integer
        Get
            Return Me._voice
        End Get
        Set(ByVal value As Integer)
            Me._voice = value
        End Set
    End Property

    '発信分類_画像 
    Public Property Image() As Integer
        Get
            Return Me._image
        End Get
        Set(ByVal value As Integer)
            Me._image = value
        End Set
    End Property

    ''' <summary> 
    ''' 発信番号先頭文字構造体
    ''' </summary> 
    ''' <remarks></remarks>
    Public Structure FirstCharInfo
        ''' <summary>
        ''' One Integer per leading character named in the property comments: 0, 1, 2, #, * and +.
        ''' In a new SettingsAddOn all six start at 0, because the structure's fields default to
        ''' zero.
        ''' </summary>
        Private _zero As Integer
        Private _one As Integer
        Private _two As Integer
        Private _sharp As Integer
        Private _asterisk As Integer
        Private _plus As Integer

        '発信番号先頭文字_0 
        Public Property Zero() As Integer
            Get
                Return Me._zero
            End Get
            Set(ByVal value As Integer)
                Me._zero = value
            End Set
        End Property

        '発信番号先頭文字_1 
        Public Property One() As Integer
            Get
                Return Me._one
            End Get
            Set(ByVal value As Integer)
                Me._one = value
            End Set
        End Property

        '発信番号先頭文字_2 
        Public Property Two() As Integer
            Get
                Return Me._two
            End Get
            Set(ByVal value As Integer)
                Me._two = value
            End Set
        End Property

        '発信番号先頭文字_# 
        Public Property Sharp() As Integer
            Get
                Return Me._sharp
            End Get
            Set(ByVal value As Integer)
                Me._sharp = value
            End Set
        End Property

        '発信番号先頭文字_* 
        Public Property Asterisk() As Integer
            Get
                Return Me._asterisk
            End Get
            Set(ByVal value As Integer)
                Me._asterisk = value
            End Set
        End Property

        '発信番号先頭文字_+ 
        Public Property Plus() As Integer
            Get
                Return Me._plus
            End Get
            Set(ByVal value As Integer)
                Me._plus = value
            End Set
        End Property

        ''' <summary>
        ''' Assigns each argument through its property in parameter order. Since every property is a
        ''' plain pass-through, the result matches setting the fields directly. XmlSerializer
        ''' instead builds the structure with its default and fills the properties one by one.
        ''' </summary>
        Public Sub New(ByVal zero As Integer, ByVal one As Integer, ByVal two As Integer,
                       ByVal sharp As Integer, ByVal asterisk As Integer, ByVal plus As Integer)
            Me.Zero = zero
            Me.One = one
            Me.Two = two
            Me.Sharp = sharp
            Me.Asterisk = asterisk
            Me.Plus = plus
        End Sub

    End Structure
End Class
