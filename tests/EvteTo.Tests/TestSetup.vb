' WinForms under Mono needs tests to run one at a time.
<Assembly: Global.Xunit.CollectionBehavior(DisableTestParallelization:=True)>
