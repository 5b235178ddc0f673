/*
 * Names two render modes: image tag and raw image.
 */
namespace Minetec.Components {
    public enum RenderModeType {
        ImageTag,
        RawImage        
    }
}
