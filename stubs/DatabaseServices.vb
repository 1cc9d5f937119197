' Stand-in for the CAD host's .NET API: DatabaseServices. Only what the plug-ins call. A drawing
' is kept in memory: layers, blocks and entities, each entity on a layer with its points. Files
' are the plain text of the README, not real DWG or DXF.
#If ACAD Then
Namespace Autodesk.AutoCAD.DatabaseServices
#ElseIf BRICS Then
Namespace Teigha.DatabaseServices
#Else
Namespace ZwSoft.ZwCAD.DatabaseServices
#End If

    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    Public Enum DwgVersion
        AC1015
        AC1018
        AC1021
        AC1024
        AC1027
#If ZW Then
        AC1500
        AC1800
#End If
    End Enum

    Public Enum DuplicateRecordCloning
        Ignore
        Replace
    End Enum

    ' Names one object of a drawing.
    Public Structure ObjectId
        Friend ReadOnly Target As DBObject

        Friend Sub New(target As DBObject)
            Me.Target = target
        End Sub

        Public Function GetObject(mode As OpenMode) As DBObject
            Return Target
        End Function
    End Structure

    Public Class ObjectIdCollection
        Inherits List(Of ObjectId)
    End Class

    Public Class IdMapping
    End Class

    ' Disposing an object that a drawing holds changes nothing.
    Public Class DBObject
        Implements IDisposable

        Friend Database As Database

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return New ObjectId(Me)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ' A LINE, CIRCLE or other entity: its layer and its points.
    Public Class Entity
        Inherits DBObject

        Public Property Layer As String
        Friend Type As String
        Friend Points As New List(Of Point2d)
    End Class

    Public Class SymbolTableRecord
        Inherits DBObject

        Public Property Name As String

        ' An xref-dependent name holds "|".
        Public ReadOnly Property IsDependent As Boolean
            Get
                Return Name.Contains("|")
            End Get
        End Property
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class ViewportTableRecord
        Inherits SymbolTableRecord

        Public Property CenterPoint As Point2d
        Public Property Height As Double
        Public Property Width As Double
    End Class

    ' For Each gives the ids of the block's entities.
    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable

        Friend Const ModelSpace As String = "*Model_Space", PaperSpace As String = "*Paper_Space"
        Friend ReadOnly Entities As New List(Of Entity)

        Public Property PreviewIcon As Bitmap

        Public ReadOnly Property IsLayout As Boolean
            Get
                Return Name = ModelSpace OrElse Name = PaperSpace
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entities.Select(Function(entity) entity.ObjectId).GetEnumerator()
        End Function
    End Class

    ' For Each gives the ids of the table's records; Item looks one up by name.
    Public Class SymbolTable
        Inherits DBObject
        Implements IEnumerable

        Friend ReadOnly Records As New List(Of SymbolTableRecord)

        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Return Find(name).ObjectId
            End Get
        End Property

        Friend Function Find(name As String) As SymbolTableRecord
            Return Records.Find(Function(record) String.Equals(record.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Records.Select(Function(record) record.ObjectId).GetEnumerator()
        End Function
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class ViewportTable
        Inherits SymbolTable
    End Class

    Public Class Database
        Implements IDisposable

        Private ReadOnly Blocks As New BlockTable, Layers As New LayerTable, Viewports As New ViewportTable
        Private ReadOnly Manager As New TransactionManager
        Private Disposed As Boolean

        Public Property Regenmode As Boolean
        Public Property TileMode As Boolean = True
        Public Property ThumbnailBitmap As Bitmap
        Public Property Extmin As Point3d
        Public Property Extmax As Point3d

        ' A disposed drawing can no longer be used.
        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                If Disposed Then Throw New ObjectDisposedException("Database")
                Return Manager
            End Get
        End Property

        ' A default drawing has layer 0, model and paper space and the *Active viewport.
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            If Not buildDefaultDrawing Then Return
            Layer("0")
            Add(Blocks, New BlockTableRecord With {.Name = BlockTableRecord.ModelSpace})
            Add(Blocks, New BlockTableRecord With {.Name = BlockTableRecord.PaperSpace})
            Add(Viewports, New ViewportTableRecord With {.Name = "*Active"})
        End Sub

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return Blocks.ObjectId
            End Get
        End Property

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return Layers.ObjectId
            End Get
        End Property

        Public ReadOnly Property ViewportTableId As ObjectId
            Get
                Return Viewports.ObjectId
            End Get
        End Property

        Friend ReadOnly Property ModelSpace As BlockTableRecord
            Get
                Return Blocks.Find(BlockTableRecord.ModelSpace)
            End Get
        End Property

        Private ReadOnly Property ActiveView As ViewportTableRecord
            Get
                Return Viewports.Find("*Active")
            End Get
        End Property

        Private Sub Add(table As SymbolTable, record As SymbolTableRecord)
            record.Database = Me
            table.Records.Add(record)
        End Sub

        ' Finds the layer by name, adding it when the drawing has none.
        Private Function Layer(name As String) As LayerTableRecord
            Dim record As LayerTableRecord = Layers.Find(name)
            If record Is Nothing Then
                record = New LayerTableRecord With {.Name = name}
                Add(Layers, record)
            End If
            Return record
        End Function

        Private Sub Append(block As BlockTableRecord, entity As Entity)
            entity.Database = Me
            block.Entities.Add(entity)
        End Sub

        ' Sets Extmin and Extmax to the bounds of the model-space entities' points.
        Public Sub UpdateExt(findExtentsFromScratch As Boolean)
            Dim points = ModelSpace.Entities.SelectMany(Function(entity) entity.Points).ToList()
            If points.Count = 0 Then Return
            Extmin = New Point3d(points.Min(Function(p) p.X), points.Min(Function(p) p.Y))
            Extmax = New Point3d(points.Max(Function(p) p.X), points.Max(Function(p) p.Y))
        End Sub

        ' A new drawing whose model space holds copies of the block's entities.
        Public Function Wblock(blockId As ObjectId) As Database
            Dim result As New Database(True, True), ids As New ObjectIdCollection
            ids.AddRange(CType(blockId.Target, BlockTableRecord).Cast(Of ObjectId))
            result.WblockCloneObjects(ids, result.ModelSpace.ObjectId, New IdMapping, DuplicateRecordCloning.Replace, False)
            Return result
        End Function

        ' Copies the entities into the owner block and brings their layers. With Replace, a
        ' same-named layer takes the source's definition.
        Public Sub WblockCloneObjects(identifiers As ObjectIdCollection, id As ObjectId, mapping As IdMapping, cloning As DuplicateRecordCloning, deferTranslation As Boolean)
            Dim owner = CType(id.Target, BlockTableRecord)
            For Each source As Entity In identifiers.Select(Function(entityId) entityId.Target)
                Dim sourceLayer As LayerTableRecord = source.Database.Layer(source.Layer), target As LayerTableRecord = Layer(sourceLayer.Name)
                If cloning = DuplicateRecordCloning.Replace Then target.Name = sourceLayer.Name
                Append(owner, New Entity With {.Type = source.Type, .Layer = source.Layer, .Points = New List(Of Point2d)(source.Points)})
            Next
        End Sub

        Public Sub SaveAs(fileName As String, version As DwgVersion)
            Save(fileName, "DWG " & version.ToString(), 15, True)
        End Sub

        Public Sub DxfOut(fileName As String, precision As Integer, version As DwgVersion)
            Save(fileName, "DXF " & version.ToString() & " " & precision, precision, True)
        End Sub

#If ZW Then
        Public Sub DxfOut(fileName As String, precision As Integer, version As Global.ZcDb.ZcDbDwgVersion, saveThumbnailImage As Boolean)
            Save(fileName, "DXF " & version.ToString() & " " & precision, precision, saveThumbnailImage)
        End Sub
#End If

        ' Writes the format line, the active view, the thumbnail mark, the layers and the
        ' model-space entities, with numbers rounded to the given decimals.
        Private Sub Save(fileName As String, format As String, decimals As Integer, thumbnail As Boolean)
            Dim number = Function(value As Double) Math.Round(value, decimals).ToString("G15", CultureInfo.InvariantCulture)
            Using writer As New StreamWriter(fileName)
                writer.WriteLine(format)
                writer.WriteLine("VIEW {0} {1} {2} {3}", number(ActiveView.CenterPoint.X), number(ActiveView.CenterPoint.Y), number(ActiveView.Height), number(ActiveView.Width))
                If thumbnail AndAlso ThumbnailBitmap IsNot Nothing Then writer.WriteLine("THUMBNAIL")
                For Each record In Layers.Records
                    writer.WriteLine("LAYER " & record.Name)
                Next
                For Each entity In ModelSpace.Entities
                    writer.WriteLine(entity.Type & " " & entity.Layer & String.Concat(entity.Points.Select(Function(p) " " & number(p.X) & " " & number(p.Y))))
                Next
            End Using
        End Sub

        ' Opens a drawing from the plain text that Save writes or that the README shows.
        Friend Shared Function Read(fileName As String) As Database
            Dim result As New Database(True, True), block As BlockTableRecord = result.ModelSpace
            For Each line In File.ReadAllLines(fileName)
                Dim fields = line.Split("#"c)(0).Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If fields.Length = 0 Then Continue For
                Select Case fields(0).ToUpperInvariant()
                    Case "DWG", "DXF" ' the format line of a file that Save wrote
                    Case "LAYER" : result.Layer(fields(1))
                    Case "THUMBNAIL" : result.ThumbnailBitmap = New Bitmap(16, 16)
                    Case "VIEW"
                        result.ActiveView.CenterPoint = New Point2d(Val(fields(1)), Val(fields(2)))
                        result.ActiveView.Height = Val(fields(3)) : result.ActiveView.Width = Val(fields(4))
                    Case "BLOCK"
                        block = New BlockTableRecord With {.Name = fields(1)}
                        If fields.Length > 2 AndAlso fields(2).ToUpperInvariant() = "ICON" Then block.PreviewIcon = New Bitmap(16, 16)
                        result.Add(result.Blocks, block)
                    Case "END" : block = result.ModelSpace
                    Case Else
                        Dim entity As New Entity With {.Type = fields(0).ToUpperInvariant(), .Layer = result.Layer(fields(1)).Name}
                        For index = 2 To fields.Length - 2 Step 2
                            entity.Points.Add(New Point2d(Val(fields(index)), Val(fields(index + 1))))
                        Next
                        result.Append(block, entity)
                End Select
            Next
            Return result
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Disposed = True
        End Sub
    End Class

    Public Class TransactionManager
        Public Function StartTransaction() As Transaction
            Return New Transaction
        End Function
    End Class

    ' Hands out the drawing's objects. What was changed stays, committed or not.
    Public Class Transaction
        Implements IDisposable

        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False, Optional forceOpenOnLockedLayer As Boolean = False) As DBObject
            Return id.Target
        End Function

        Public Sub Commit()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class HostApplicationServices
        Public Shared ReadOnly Property Current As New HostApplicationServices

        ' The host's own registry key, under HKEY_CURRENT_USER.
        Public ReadOnly Property RegistryProductRootKey As String = Host.ProductKey
    End Class

    Public Class SymbolUtilityServices
        Public Shared Function GetBlockModelSpaceId(database As Database) As ObjectId
            Return database.ModelSpace.ObjectId
        End Function
    End Class
End Namespace

#If ZW Then
Namespace ZcDb
    Public Enum ZcDbDwgVersion
        AC1500
        AC1800
        AC1021
        AC1024
        AC1027
    End Enum
End Namespace
#End If
