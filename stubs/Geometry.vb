' Stand-in for ArcObjects' ESRI.ArcGIS.Geometry: geometries that wrap NetTopologySuite geometries,
' with the interfaces each ArcObjects class offers (IArea on Polygon only).
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Geometries.Utilities
Imports NetTopologySuite.LinearReferencing
Imports NtsGeometry = NetTopologySuite.Geometries.Geometry
Imports NtsPoint = NetTopologySuite.Geometries.Point

Namespace ESRI.ArcGIS.Geometry

    Public Enum esriGeometryType
        esriGeometryNull = 0
        esriGeometryPoint = 1
        esriGeometryMultipoint = 2
        esriGeometryPolyline = 3
        esriGeometryPolygon = 4
        esriGeometryEnvelope = 5
        esriGeometryPath = 6
        esriGeometryMultiPatch = 9
        esriGeometryRing = 11
        esriGeometryLine = 13
        esriGeometryCircularArc = 14
        esriGeometryBezier3Curve = 15
        esriGeometryEllipticArc = 16
        esriGeometryBag = 17
        esriGeometryTriangleStrip = 18
        esriGeometryTriangleFan = 19
    End Enum

    Public Enum esriSegmentExtension
        esriNoExtension = 0
    End Enum

    Public Interface IGeometry
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property IsEmpty As Boolean
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        ''' <summary>
        ''' IPoint here has X and Y as read-only properties. ArcObjects' IPoint lets both be set and
        ''' adds PutCoords, so code that moves a point won't compile against this stub.
        ''' </summary>
        ReadOnly Property X As Double
        ReadOnly Property Y As Double
    End Interface

    Public Interface ICurve
        Inherits IGeometry
        ReadOnly Property Length As Double
        Sub QueryPoint(ByVal extension As esriSegmentExtension, ByVal distanceAlongCurve As Double, ByVal asRatio As Boolean, ByVal outPoint As IPoint)
    End Interface

    Public Interface IArea
        ReadOnly Property Area As Double
        ReadOnly Property Centroid As IPoint
        Sub QueryLabelPoint(ByVal labelPoint As IPoint)
    End Interface

    Public Interface IEnvelope
        ReadOnly Property XMin As Double
        ReadOnly Property YMin As Double
        ReadOnly Property XMax As Double
        ReadOnly Property YMax As Double
    End Interface

    Public Interface ITopologicalOperator2
        Property IsKnownSimple As Boolean
        Sub Simplify()
    End Interface

    ''' <summary>Common base of the geometry classes: holds the NetTopologySuite geometry (Nothing when empty).</summary>
    Public MustInherit Class ShapeGeometry
        Implements IGeometry, ITopologicalOperator2

        Friend Shared ReadOnly Factory As New GeometryFactory()
        Friend Geom As NtsGeometry

        Public MustOverride ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType

        Public ReadOnly Property IsEmpty As Boolean Implements IGeometry.IsEmpty
            Get
                Return Geom Is Nothing OrElse Geom.IsEmpty
            End Get
        End Property

        Public Property IsKnownSimple As Boolean Implements ITopologicalOperator2.IsKnownSimple

        ''' <summary>Makes the geometry topologically valid (self-intersections split, repeated points dropped).</summary>
        Public Sub Simplify() Implements ITopologicalOperator2.Simplify
            If Not IsEmpty Then Geom = GeometryFixer.Fix(Geom)
            IsKnownSimple = True
        End Sub

        ''' <summary>A geometry of its own (Geom is only ever replaced, never changed in place).</summary>
        Friend Function Copy() As ShapeGeometry
            Return CType(MemberwiseClone(), ShapeGeometry)
        End Function

        ''' <summary>The class that ArcObjects would hand out for a geometry read from a shapefile.</summary>
        Friend Shared Function Wrap(ByVal g As NtsGeometry) As ShapeGeometry
            Dim result As ShapeGeometry
            If TypeOf g Is NtsPoint Then
                result = New Point
            ElseIf TypeOf g Is NetTopologySuite.Geometries.MultiPoint Then
                result = New Multipoint
            ElseIf TypeOf g Is ILineal Then
                result = New Polyline
            Else
                result = New Polygon
            End If
            result.Geom = g
            Return result
        End Function
    End Class

    Public Class Point
        Inherits ShapeGeometry
        Implements IPoint

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPoint
            End Get
        End Property

        Public ReadOnly Property X As Double Implements IPoint.X
            Get
                Return If(IsEmpty, Double.NaN, Geom.Coordinate.X)
            End Get
        End Property

        Public ReadOnly Property Y As Double Implements IPoint.Y
            Get
                Return If(IsEmpty, Double.NaN, Geom.Coordinate.Y)
            End Get
        End Property
    End Class

    Public Class Multipoint
        Inherits ShapeGeometry

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryMultipoint
            End Get
        End Property
    End Class

    Public Class Polyline
        Inherits ShapeGeometry
        Implements ICurve

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolyline
            End Get
        End Property

        Public ReadOnly Property Length As Double Implements ICurve.Length
            Get
                Return If(IsEmpty, 0, Geom.Length)
            End Get
        End Property

        ''' <summary>The point at a distance (or ratio of the length) along the whole line, kept on the line.</summary>
        Public Sub QueryPoint(ByVal extension As esriSegmentExtension, ByVal distanceAlongCurve As Double, ByVal asRatio As Boolean, ByVal outPoint As IPoint) Implements ICurve.QueryPoint
            Dim line As NtsGeometry = If(TypeOf Geom Is ILineal, Geom, Geom.Boundary)
            Dim distance As Double = If(asRatio, distanceAlongCurve * line.Length, distanceAlongCurve)
            distance = Math.Max(0, Math.Min(line.Length, distance))
            CType(outPoint, Point).Geom = Factory.CreatePoint(New LengthIndexedLine(line).ExtractPoint(distance))
        End Sub
    End Class

    ''' <summary>
    ''' Polygon inherits Polyline here, so TypeOf x Is Polyline is also true for a polygon. In
    ''' ArcObjects, Polygon and Polyline are separate classes, and a polygon is not a Polyline.
    ''' </summary>
    Public Class Polygon
        Inherits Polyline
        Implements IArea

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolygon
            End Get
        End Property

        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return If(IsEmpty, 0, Geom.Area)
            End Get
        End Property

        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return CType(Wrap(Geom.Centroid), IPoint)
            End Get
        End Property

        ''' <summary>A point that lies inside the polygon.</summary>
        Public Sub QueryLabelPoint(ByVal labelPoint As IPoint) Implements IArea.QueryLabelPoint
            CType(labelPoint, Point).Geom = Geom.InteriorPoint
        End Sub
    End Class

    ''' <summary>
    ''' This Envelope implements only IEnvelope, and IEnvelope here does not inherit IGeometry. In
    ''' ArcObjects an envelope is also an IGeometry, with GeometryType esriGeometryEnvelope.
    ''' </summary>
    Public Class Envelope
        Implements IEnvelope

        Private ReadOnly m_Env As NetTopologySuite.Geometries.Envelope

        Friend Sub New(ByVal env As NetTopologySuite.Geometries.Envelope)
            m_Env = env
        End Sub

        Public ReadOnly Property XMin As Double Implements IEnvelope.XMin
            Get
                Return m_Env.MinX
            End Get
        End Property

        Public ReadOnly Property YMin As Double Implements IEnvelope.YMin
            Get
                Return m_Env.MinY
            End Get
        End Property

        Public ReadOnly Property XMax As Double Implements IEnvelope.XMax
            Get
                Return m_Env.MaxX
            End Get
        End Property

        Public ReadOnly Property YMax As Double Implements IEnvelope.YMax
            Get
                Return m_Env.MaxY
            End Get
        End Property
    End Class

End Namespace
