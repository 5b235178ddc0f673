/*
 * Names the sample kinds: time, position, time difference, and instantaneous or average velocity.
 */
namespace Minetec.Components {
    public enum SampleType {
        Time,
        Position,
        VelocityInst,
        TimeDiff,
        VelocityAvg
    }
}
