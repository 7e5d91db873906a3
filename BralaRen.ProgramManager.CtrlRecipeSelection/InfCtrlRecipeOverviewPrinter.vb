' Declares callbacks for reporting download status and for recipe selection events.
Imports BralaRen.ProgramManager.CtrlRecipeSelection.AnwDownload

Public Interface InfAnwendungsstatus
    Sub setzteAnwendungsstatus(ByVal status As DownloadStatus)
End Interface
Public Interface InfRezepteSuchenEvents
    Sub RezeptSelektiertUndOKgedrueckt()
    Sub RezeptSelektiert()

End Interface
