' Defines typed collections for the drawing model: each class wraps either a KeyedCollection or a
' plain Collection of one item type. In each keyed class, GetKeyForItem picks the property used
' for lookup, so an item can be fetched by that string key as well as by index. Keys are compared
' with the default string comparer, so lookup is case-sensitive.
Imports System.Collections.ObjectModel

Public Class CsDocuments
    Inherits KeyedCollection(Of String, CsDocument)

    Protected Overrides Function GetKeyForItem(item As CsDocument) As String
        ' Documents are keyed by full path, so adding two documents with the same path throws
        ' ArgumentException.
        Return item.FullPath
    End Function

End Class

Public Class CsLayers
    Inherits KeyedCollection(Of String, CsLayer)

    ''' <summary>
    ''' The key is read when the item is added; renaming a layer afterwards without ChangeItemKey
    ''' leaves it stored under its old name.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As CsLayer) As String
        Return item.Name
    End Function

End Class

Public Class CsSymbols
    Inherits KeyedCollection(Of String, CsSymbol)

    Protected Overrides Function GetKeyForItem(item As CsSymbol) As String
        Return item.Name
    End Function

End Class

Public Class CsEntities
    Inherits KeyedCollection(Of String, CsEntity)

    Protected Overrides Function GetKeyForItem(item As CsEntity) As String
        ' Entities are keyed by Handle, so each handle must be unique within one collection.
        Return item.Handle
    End Function

End Class

Public Class CsGroups
    Inherits KeyedCollection(Of String, CsGroup)

    Protected Overrides Function GetKeyForItem(item As CsGroup) As String
        Return item.Handle
    End Function

End Class

''' <summary>
''' A plain Collection has no key lookup and accepts duplicates, so polyline areas are reached only
''' by index or enumeration.
''' </summary>
Public Class CsPolylineAreas
    Inherits Collection(Of CsPolylineArea)

End Class

Public Class CsHatchPatterns
    Inherits KeyedCollection(Of String, CsHatchPattern)

    Protected Overrides Function GetKeyForItem(item As CsHatchPattern) As String
        Return item.HatchName
    End Function

End Class

Public Class CsSprinklerPerformance
    Inherits KeyedCollection(Of String, CsSprinklerPFR)

    Protected Overrides Function GetKeyForItem(item As CsSprinklerPFR) As String
        Return item.Key
    End Function

End Class

Public Class CsTubingPerformance
    Inherits KeyedCollection(Of String, CsPressureFlow)

    Protected Overrides Function GetKeyForItem(item As CsPressureFlow) As String
        Return item.Key
    End Function

End Class

Public Class CsPlantSizes
    Inherits KeyedCollection(Of String, CsPlantSize)

    Protected Overrides Function GetKeyForItem(item As CsPlantSize) As String
        Return item.Key
    End Function

End Class

Public Class CsTableColumns
    Inherits KeyedCollection(Of String, CsTableColumn)

    Protected Overrides Function GetKeyForItem(item As CsTableColumn) As String
        Return item.Name
    End Function

End Class

Public Class CsDistributionPerformance
    Inherits Collection(Of CsSprinklerDistribution)

End Class

Public Class CsFlowLossPerformance
    Inherits Collection(Of CsFlowLoss)

End Class
