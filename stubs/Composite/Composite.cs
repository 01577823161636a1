// Stand-in for Prism's Microsoft.Practices.Composite: the module, region and event contracts that the
// Custom UI module uses, and an event that keeps its subscribers and calls them on Publish. The shell
// that loads the module hands in the region manager and the event aggregator.
using System;
using System.Collections.Generic;

namespace Microsoft.Practices.Composite.Modularity {

public interface IModule {
    void Initialize();
}

}

namespace Microsoft.Practices.Composite.Regions {

public interface IRegionManager {
    IRegionCollection Regions { get; }
}

public interface IRegionCollection {
    IRegion this[string regionName] { get; }
}

public interface IRegion {
    void Add(object view);
}

}

namespace Microsoft.Practices.Composite.Events {

public interface IEventAggregator {
    TEventType GetEvent<TEventType>() where TEventType : new();
}

}

namespace Microsoft.Practices.Composite.Presentation.Events {

/// <summary>
/// An event with a payload: Publish calls every subscriber, in the order they subscribed.
/// </summary>
public class CompositePresentationEvent<TPayload> {
    private readonly List<Action<TPayload>> m_Subscribers = new List<Action<TPayload>>();

    public void Subscribe(Action<TPayload> action) {
        lock (m_Subscribers) {
            m_Subscribers.Add(action);
        }
    }

    public void Publish(TPayload payload) {
        Action<TPayload>[] subscribers;
        lock (m_Subscribers) {
            subscribers = m_Subscribers.ToArray();
        }
        foreach (var subscriber in subscribers) {
            subscriber(payload);
        }
    }
}

}
