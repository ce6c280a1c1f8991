Imports Xunit

' Forms, timers and Application.Exit share one message loop per process under Mono: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
