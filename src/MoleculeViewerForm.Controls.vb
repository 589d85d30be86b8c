' Declares part of the form class: a set of menu items and toolbar buttons, each held as Friend
' WithEvents. Any Handles clause that names one of these fields stays bound to whatever object the
' field holds.
Partial Public Class MoleculeViewerForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because of WithEvents, assigning a new MenuItem here moves Handles-bound handlers to it, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents MenuSectionEight As MenuItem
    Friend WithEvents AlcoholsMenuItem As MenuItem
    ''' <summary>
    ''' ToolBarButton has no Click event of its own. Clicks on it arrive through the owning
    ''' ToolBar's ButtonClick event, which passes the pressed button.
    ''' </summary>
    Friend WithEvents TranslateToolButton As ToolBarButton
    Friend WithEvents AutoRotateToolButton As ToolBarButton
    Friend WithEvents AlkenesMenuItem As MenuItem
    Friend WithEvents AlkynesMenuItem As MenuItem
    Friend WithEvents VseprModelsMenuItem As MenuItem
    Friend WithEvents VseprLinearMenuItem As MenuItem
    Friend WithEvents MenuSectionThirteen As MenuItem
    Friend WithEvents VseprTetrahedralMenuItem As MenuItem
    Friend WithEvents VseprTrigonalBipyramidalMenuItem As MenuItem
    Friend WithEvents VseprOctahedralMenuItem As MenuItem
    Friend WithEvents VseprSquarePyramidalMenuItem As MenuItem
    Friend WithEvents VseprBentTwoLonePairMenuItem As MenuItem
    Friend WithEvents VseprSquarePlanarMenuItem As MenuItem
    Friend WithEvents SelectToolButton As ToolBarButton
    Friend WithEvents AldehydesMenuItem As MenuItem
    Friend WithEvents CarboxylicAcidsMenuItem As MenuItem
    Friend WithEvents KetonesMenuItem As MenuItem
    Friend WithEvents TwoButanoneMenuItem As MenuItem

End Class
