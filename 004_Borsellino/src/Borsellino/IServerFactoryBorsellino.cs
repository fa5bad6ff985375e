/*
 * Factory contract handing out IServerBorsellino instances through one parameterless method.
 */
namespace Borsellino
{
    public interface IServerFactoryBorsellino
    {
        IServerBorsellino GetServer();
    }
}
