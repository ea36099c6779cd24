/*
 * Contract for making a remotely callable object available to other processes.
 */
namespace CalneVex
{
    public interface IObjectPublisher
    {
        void Publish();
    }
}
