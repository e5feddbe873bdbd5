' Stand-in for the BBMaps map libraries (BBMaps, BBMaps1..4: award maps, statistics chart and a
' zoomable picture viewer). The maps are not to be had: a map control draws the list of the
' references it is given into its picture; UCSTAT draws a bar chart of the counts it is given.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.BBMaps
    ''' <summary>Shows an image in a panel at a zoom factor (1 = real size).</summary>
    Public Class netPicview
        Private ReadOnly box As New PictureBox With {.SizeMode = PictureBoxSizeMode.StretchImage}
        Private zoom As Double = 1
        Public Property MinZoom As Double = 0.01
        Public Property MaxZoom As Double = 40

        Public Sub New(ByVal host As Control, ByVal owner As Object)
            host.Controls.Add(box)
        End Sub

        Public Property Image As Image
            Get
                Return box.Image
            End Get
            Set(value As Image)
                box.Image = value
                CurZoom = zoom
            End Set
        End Property

        Public Property CurZoom As Double
            Get
                Return zoom
            End Get
            Set(value As Double)
                zoom = Math.Max(MinZoom, Math.Min(MaxZoom, value))
                If box.Image IsNot Nothing Then box.Size = New Size(CInt(box.Image.Width * zoom), CInt(box.Image.Height * zoom))
            End Set
        End Property
    End Class

    ''' <summary>Base of the award maps: draws the references given to LoadMaps.</summary>
    Public Class MapControl
        Inherits UserControl
        Public ReadOnly Viewer As netPicview
        Public nZoom As Double = 1
        Public ReadOnly Award As String

        Public Sub New(ByVal award As String)
            Me.Award = award
            Viewer = New netPicview(Me, Nothing)
            AutoScroll = True
        End Sub

        ''' <summary>References come as a list of strings or as a table of key / count.</summary>
        Public Sub LoadMaps(ByVal refs As Object)
            Dim lines As New List(Of String)
            If TypeOf refs Is IDictionary Then
                For Each k As DictionaryEntry In CType(refs, IDictionary)
                    lines.Add(k.Key & " : " & k.Value)
                Next
            ElseIf TypeOf refs Is IEnumerable Then
                For Each r In CType(refs, IEnumerable)
                    lines.Add(CStr(r))
                Next
            End If
            Dim bmp As New Bitmap(400, 20 * (lines.Count + 1) + 10)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.DrawString(Award, Font, Brushes.Black, 5, 5)
                For i = 0 To lines.Count - 1
                    g.DrawString(lines(i), Font, Brushes.DarkGreen, 5, 25 + 20 * i)
                Next
            End Using
            Viewer.Image = bmp
        End Sub
    End Class

    Public Class UCMap
        Inherits MapControl
        Public Enum tipoAward
            All_World
        End Enum
        Public Sub New(ByVal t As tipoAward)
            MyBase.New(t.ToString())
        End Sub
    End Class
End Namespace

Namespace Global.BBMaps1
    Public Class UCMap
        Inherits BBMaps.MapControl
        Public Enum tipoAward
            DDI
            Chinese_Municipalities
            Districts_of_Finland
            H26
            TRA
            WABRA
            WAIP
            WAS
            WAU
            WAZ
        End Enum
        Public Sub New(ByVal t As tipoAward)
            MyBase.New(t.ToString())
        End Sub
    End Class

    Public Class FormBBmaps
        Inherits Form
    End Class
End Namespace

Namespace Global.BBMaps2
    Public Class UCMap
        Inherits BBMaps.MapControl
        Public Enum tipoAward
            SPPA
            IDCA
            polaca
        End Enum
        Public Sub New(ByVal t As tipoAward)
            MyBase.New(t.ToString())
        End Sub
    End Class

    ''' <summary>Bar chart of a table name -> count.</summary>
    Public Class UCSTAT
        Inherits UserControl
        Private ReadOnly data As IDictionary
        Private ReadOnly kind As String
        Public Sub New(ByVal data As IDictionary, ByVal kind As String)
            Me.data = data : Me.kind = kind
        End Sub
        Public Sub DisegnaBarra()
            Invalidate()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If data Is Nothing OrElse data.Count = 0 Then Return
            Dim max As Double = 1
            For Each v As DictionaryEntry In data
                max = Math.Max(max, Val(v.Value))
            Next
            Dim w = Math.Max(1, Width \ data.Count)
            Dim i = 0
            For Each v As DictionaryEntry In data
                Dim h = CInt((Height - 20) * Val(v.Value) / max)
                e.Graphics.FillRectangle(Brushes.SteelBlue, i * w + 2, Height - 20 - h, w - 4, h)
                e.Graphics.DrawString(CStr(v.Key), Font, Brushes.Black, i * w + 2, Height - 18)
                i += 1
            Next
        End Sub
    End Class
End Namespace

Namespace Global.BBMaps3
    Public Class UCMap
        Inherits BBMaps.MapControl
        Public Enum tipoAward
            CDM
            WACE
            euracca
            italy19dx
            russia
            usaca
        End Enum
        Public Sub New(ByVal t As tipoAward)
            MyBase.New(t.ToString())
        End Sub
    End Class
End Namespace

Namespace Global.BBMaps4
    Public Class UCMap
        Inherits BBMaps.MapControl
        Public Enum tipoAward
            ATDA
            CANADAWARD
            CCA
            LDK
            OK_COUNTIES_AWARD
            RAAG
            ROMANIA
            SLOVENSKO
            TOP_FIELDS_SQUARES
            TPEA
            WABP
            WAB_LARGE_SQ
            WAHUC
            WAJA
            WALA
            WASA
        End Enum
        Public Sub New(ByVal t As tipoAward)
            MyBase.New(t.ToString())
        End Sub
    End Class
End Namespace
