Partial Public Class CsApplication
    Inherits System.Windows.Window

    ''' <summary>
    ''' WithEvents lets any part of this partial class attach handlers to these items with
    ''' Handles clauses. Assigning a new item to one of these fields moves those handlers from
    ''' the old item to the new one, and setting a field to Nothing detaches them. Friend makes
    ''' the fields reachable from anywhere in the assembly, not only from this window.
    ''' </summary>
    Friend WithEvents menuEditSelectAll As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditQuickSelect As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditMove As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditRotate As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditScale As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditGroupDefine As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditGroupExplode As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditDrawOrder As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditDrawOrderMoveFront As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditDrawOrderMoveBack As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditDrawOrderMoveForwardOne As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditDrawOrderMoveBackOne As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditBreakLines As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditCombineLines As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditTrim As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditChamfer As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditFillet As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditOffset As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditArray As System.Windows.Controls.MenuItem
    Friend WithEvents menuEditMirror As System.Windows.Controls.MenuItem
    Friend WithEvents menuView As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewRegenerate As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewZoomPaper As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewZoomExtents As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewShowHidePaper As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewShowHideGrid As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewFill As System.Windows.Controls.MenuItem
    Friend WithEvents menuViewProperties As System.Windows.Controls.MenuItem
    Friend WithEvents menuDraw As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawInsertImage As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawInsertTitleBlock As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawAnchorPoint As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawLine As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawRevisionCloud As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawCurve As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawArcCenterStartEnd As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawArcThrough3Points As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawCircle As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawRectangle As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawBoundary As System.Windows.Controls.MenuItem
    Friend WithEvents menuDrawText As System.Windows.Controls.MenuItem
End Class
