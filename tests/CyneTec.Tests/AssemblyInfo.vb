' WinForms under Mono is not thread-safe: run the test collections one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
