// Forms share Mono's one WinForms driver: tests run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
