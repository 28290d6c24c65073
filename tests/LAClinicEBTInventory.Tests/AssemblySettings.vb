' WinForms under Mono crashes when tests run in parallel.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
