/*
 * Names the performance quantities: time, distance, velocity and acceleration.
 */
namespace Minetec.Components {
    public enum PerfDataType {
        Time,
        Distance,
        Velocity,
        Acceleration
    }
}
