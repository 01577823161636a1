namespace LorviRio.zenteZa.Link.CustomUI {

/// <summary>
/// The service under which the custom UI tab's view model is registered and resolved.
/// </summary>
public interface ICustomUITabViewModel {
}

}
