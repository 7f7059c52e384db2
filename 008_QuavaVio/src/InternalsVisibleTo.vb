' The test project reaches the dialogs' controls and module flags, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("QuavaVio.Tests")>
