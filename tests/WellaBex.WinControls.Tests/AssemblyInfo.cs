using Xunit;

// Windows Forms under Mono keeps one UI thread: the tests that create controls must not run side by side.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
