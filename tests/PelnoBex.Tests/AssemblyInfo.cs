using Xunit;

// The WinForms tests share Mono's one windowing driver: run them one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
