' Mono's WinForms is not safe for forms created on several threads at once: no parallel test collections.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
