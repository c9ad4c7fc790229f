' Holds one food entry: two text fields, a set of Single values, and two Int64 values named Record
' and Weight. Properties read and write the private fields directly, with no checks, so any value
' is kept, including negatives. CopyTo and CopyFrom copy every field between two instances.
' ProcString renders most of the fields as labeled lines of text for display.
Namespace KR
Public Class FoodItem
    ''' <summary>
    ''' Desc starts as an empty string, but Port stays Nothing until it is assigned. ProcString
    ''' still works because VB string concatenation treats Nothing as empty.
    ''' </summary>
    Private mdesc As String = ""
    Private mport As String

    ''' <summary>
    ''' Unset numeric fields read as zero, since New assigns none of them.
    ''' </summary>
    Private mcal As Single
    Private mpro As Single
    Private msod As Single
    Private mfib As Single
    Private mcho As Single
    Private mcrb As Single
    Private mfat As Single
    Private msug As Single
    Private mrecord As Int64
    Private mweight As Int64
    Private mpoly As Single
    Private msat As Single
    Private mmono As Single
    Private mrefu As Single

    Public Property Sug() As Single
        Get
            Return msug
        End Get
        Set(ByVal Value As Single)
            msug = Value
        End Set
    End Property

    Public Property Weight() As Int64
        Get
            Return mweight
        End Get
        Set(ByVal Value As Int64)
            mweight = Value
        End Set
    End Property
    Public Property Record() As Int64
        Get
            Return mrecord
        End Get
        Set(ByVal Value As Int64)
            mrecord = Value
        End Set
    End Property
    Public Property Refu() As Single
        Get
            Return mrefu
        End Get
        Set(ByVal Value As Single)
            mrefu = Value
        End Set
    End Property

    Public Property Sat() As Single
        Get
            Return msat
        End Get
        Set(ByVal Value As Single)
            msat = Value
        End Set
    End Property

    Public Property Mono() As Single
        Get
            Return mmono
        End Get
        Set(ByVal Value As Single)
            mmono = Value
        End Set
    End Property
    Public Property Poly() As Single
        Get
            Return mpoly
        End Get
        Set(ByVal Value As Single)
            mpoly = Value
        End Set
    End Property
    Public Property Fat() As Single
        Get
            Return mfat
        End Get
        Set(ByVal Value As Single)
            mfat = Value
        End Set
    End Property
    Public Property Crb() As Single
        Get
            Return mcrb
        End Get
        Set(ByVal Value As Single)
            mcrb = Value
        End Set
    End Property
    Public Property Cho() As Single
        Get
            Return mcho
        End Get
        Set(ByVal Value As Single)
            mcho = Value
        End Set
    End Property
    Public Property Fib() As Single
        Get
            Return mfib
        End Get
        Set(ByVal Value As Single)
            mfib = Value
        End Set
    End Property
    Public Property Sod() As Single
        Get
            Return msod
        End Get
        Set(ByVal Value As Single)
            msod = Value
        End Set
    End Property
    Public Property Pro() As Single
        Get
            Return mpro
        End Get
        Set(ByVal Value As Single)
            mpro = Value
        End Set
    End Property
    Public Property Cal() As Single
        Get
            Return mcal
        End Get
        Set(ByVal Value As Single)
            mcal = Value
        End Set
    End Property
    Public Property Desc() As String
        Get
            Return mdesc
        End Get
        Set(ByVal Value As String)
            mdesc = Value
        End Set
    End Property
    Public Property Port() As String
        Get
            Return mport
        End Get
        Set(ByVal Value As String)
            mport = Value
        End Set
    End Property

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Overwrites all sixteen fields of item with this instance's values, reading item's private
    ''' fields directly since both are FoodItem; item must not be Nothing. Numbers are copied by
    ''' value and strings are immutable, so after a.CopyTo(b), setting b.Cal = 5 leaves a.Cal
    ''' unchanged.
    ''' </summary>
    Public Sub CopyTo(ByVal item As FoodItem)
        item.mdesc = mdesc
        item.mport = mport

        item.mcal = mcal
        item.mcrb = mcrb
        item.msod = msod
        item.mfib = mfib
        item.mfat = mfat
        item.mcho = mcho
        item.msug = msug
        item.mrecord = mrecord
        item.mweight = mweight

        item.mpro = mpro
        item.msat = msat
        item.mpoly = mpoly
        item.mmono = mmono
        item.mrefu = mrefu
    End Sub
    ''' <summary>
    ''' Mirror of CopyTo: a.CopyFrom(b) leaves a holding the same sixteen values that b.CopyTo(a)
    ''' would give it.
    ''' </summary>
    Public Sub CopyFrom(ByVal item As FoodItem)
        mdesc = item.mdesc
        mport = item.mport

        mcal = item.mcal
        mcrb = item.mcrb
        msod = item.msod
        mfib = item.mfib
        mfat = item.mfat
        mcho = item.mcho
        msug = item.msug
        mrecord = item.mrecord
        mweight = item.mweight


        mpro = item.mpro
        msat = item.msat
        mpoly = item.mpoly
        mmono = item.mmono
        mrefu = item.mrefu
    End Sub
    ''' <summary>
    ''' The getter builds one line per value, and every line ends in vbCrLf, including the last. It
    ''' writes Desc, then Port, then Name=value pairs for eleven numbers; Record, Weight and Refu
    ''' are left out. With Desc "Apple" and Cal 95, the text begins with "Apple", then the Port
    ''' line, then "Cal=95". Single.ToString follows the current culture, so a value such as 2.5 may
    ''' show a comma.
    ''' </summary>
    Public Property ProcString() As String
        Get
            Dim s As String
            s = Desc + vbCrLf
            s = s + Port + vbCrLf
            s = s + "Cal=" + Cal.ToString + vbCrLf
            s = s + "Fat=" + Fat.ToString + vbCrLf
            s = s + "Cho=" + Cho.ToString + vbCrLf
            s = s + "Sod=" + Sod.ToString + vbCrLf
            s = s + "Crb=" + Crb.ToString + vbCrLf
            s = s + "Fib=" + Fib.ToString + vbCrLf
            s = s + "Pro=" + Pro.ToString + vbCrLf
            s = s + "Sug=" + Sug.ToString + vbCrLf
            s = s + "Sat=" + Sat.ToString + vbCrLf
            ' The labels Mon and Pol are shorter than the property names Mono and Poly, so
            ' anything reading this text must match these exact labels.
            s = s + "Mon=" + Mono.ToString + vbCrLf
            s = s + "Pol=" + Poly.ToString + vbCrLf
            Return s
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
End Class
End Namespace
