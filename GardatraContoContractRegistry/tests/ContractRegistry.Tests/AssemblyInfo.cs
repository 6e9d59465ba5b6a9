// The tests drive WinForms forms, which Mono's WinForms cannot run on several threads at once: one test at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
