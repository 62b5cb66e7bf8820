namespace CustomOpenGL
{
	/// <summary>
	/// The viewer this part's controls and drawing helpers build on: the framework's control, which
	/// holds the entity lists (entities, and the story, elevation, support and section overlays),
	/// the model extents globalMin/globalMax, the modes and the view actions.
	/// </summary>
	public class OpenGLControl : openglFramework.OpenGLControl
	{
	}
}
