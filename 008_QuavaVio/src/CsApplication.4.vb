Partial Public Class CsApplication
    Inherits System.Windows.Window

    ''' <summary>
    ''' WithEvents lets methods in this class attach with a Handles clause naming the field.
    ''' Assigning a new control to the field moves those handlers from the old control to the
    ''' new one, and setting it to Nothing leaves no handler attached.
    ''' </summary>
    Friend WithEvents menuPolarSnapOff As System.Windows.Controls.MenuItem
    Friend WithEvents menuPolarSnap15 As System.Windows.Controls.MenuItem
    Friend WithEvents menuPolarSnap30 As System.Windows.Controls.MenuItem
    Friend WithEvents menuPolarSnap45 As System.Windows.Controls.MenuItem
    ''' <summary>
    ''' Friend makes these controls reachable from any code in the same assembly, not only from
    ''' this window. Renaming or removing one can break callers outside this class as well as
    ''' any Handles clause that names it.
    ''' </summary>
    Friend WithEvents tbBtnRevisionCloud As System.Windows.Controls.Button
    Friend WithEvents tbBtnCurve As System.Windows.Controls.Button
    Friend WithEvents tbBtnArcCenter As System.Windows.Controls.Button
    Friend WithEvents tbBtnArcThrough As System.Windows.Controls.Button
    Friend WithEvents tbBtnBoundary As System.Windows.Controls.Button
    Friend WithEvents tbBtnText As System.Windows.Controls.Button
    Friend WithEvents tbBtnLeader As System.Windows.Controls.Button
    Friend WithEvents tbBtnImage As System.Windows.Controls.Button
    Friend WithEvents tbBtnDoorWindow As System.Windows.Controls.Button
    Friend WithEvents tbBtnAnchor As System.Windows.Controls.Button
    Friend WithEvents imgAnchor As System.Windows.Controls.Image
    Friend WithEvents tbBtnGroupDefine As System.Windows.Controls.Button
    Friend WithEvents tbBtnGroupExplode As System.Windows.Controls.Button
    Friend WithEvents tbBtnBreak As System.Windows.Controls.Button
    Friend WithEvents tbBtnCombine As System.Windows.Controls.Button
    Friend WithEvents tbBtnTrim As System.Windows.Controls.Button
    Friend WithEvents tbBtnChamfer As System.Windows.Controls.Button
    Friend WithEvents tbBtnFillet As System.Windows.Controls.Button
    Friend WithEvents tbBtnOffset As System.Windows.Controls.Button
    Friend WithEvents tbBtnArray As System.Windows.Controls.Button
    Friend WithEvents tbBtnMirror As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimQuick As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimHorizontal As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimVertical As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimAligned As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimRadius As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimDiameter As System.Windows.Controls.Button
    Friend WithEvents tbBtnDimAngular As System.Windows.Controls.Button
    Friend WithEvents tbBtnMeasurement As System.Windows.Controls.Button

End Class
