' Parallel test runs crash now and then under Mono (../shared/DESIGN.md): run them one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
