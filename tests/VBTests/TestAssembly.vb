' WinForms controls and their event pumps share the message loop: the tests run one after another.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
