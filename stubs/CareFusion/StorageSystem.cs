// Stand-in for the pharmacy storage robot's client library (CareFusion StorageSystem): no robot is attached, so it never connects.
using System;
using System.Collections.Generic;
using CareFusion.Lib.StorageSystem.Input;
using CareFusion.Lib.StorageSystem.Output;
using CareFusion.Lib.StorageSystem.State;
using CareFusion.Lib.StorageSystem.Stock;

namespace CareFusion.Lib.StorageSystem
{
    public delegate void StateChangedEventHandler(IStorageSystem sender, ComponentState state);
    public delegate void PackInputRequestEventHandler(IStorageSystem sender, IInputRequest request);

    public interface IStorageSystem : IDisposable
    {
        bool Connected { get; }
    }

    public class RowaStorageSystem : IStorageSystem
    {
        public RowaStorageSystem(int clientId, int timeout) { }

        public event StateChangedEventHandler StateChanged;
        public event PackInputRequestEventHandler PackInputRequested;

        public bool Connected { get; private set; }

        /// <summary>No device answers: the connection is refused.</summary>
        public void Connect(string address, ushort port)
        {
            Connected = false;
            StateChanged?.Invoke(this, ComponentState.NotConnected);
            // Unlike the real library, which opens a connection to the robot at this address, the
            // stub raises StateChanged with NotConnected and then always throws, so Connected
            // stays false.
            throw new InvalidOperationException("No hay robot conectado en " + address + ":" + port);
        }

        public void Disconnect() { Connected = false; }

        public object GetStockDeliveryInfo(string deliveryNumber) { return null; }

        /// <summary>
        /// Stock is always empty here, whereas the real call queries the robot for its stock.
        /// </summary>
        public List<IArticle> GetStock(bool includePacks, bool includeArticleDetails) { return new List<IArticle>(); }

        public List<IArticle> GetStock(bool includePacks, bool includeArticleDetails, string articleId, string batchNumber) { return new List<IArticle>(); }

        public IOutputProcess CreateOutputProcess(string orderNumber, int outputNumber) { return new OutputProcess(orderNumber); }

        public void Dispose() { Connected = false; }
    }
}

namespace CareFusion.Lib.StorageSystem.Consts
{
    public enum InputHandling { Allowed, Rejected }
}

namespace CareFusion.Lib.StorageSystem.State
{
    public enum ComponentState { NotConnected, Ready, NotReady }
}

namespace CareFusion.Lib.StorageSystem.Input
{
    using CareFusion.Lib.StorageSystem.Consts;

    public interface IInputPack
    {
        string ScanCode { get; }
        void SetHandling(InputHandling handling);
        void SetArticleInformation(string articleId, string name);
    }

    public interface IInputRequest
    {
        string Id { get; }
        string ArticleId { get; }
        IEnumerable<IInputPack> Packs { get; }
        void Finish();
    }
}

namespace CareFusion.Lib.StorageSystem.Stock
{
    public interface IPack { string ScanCode { get; } }

    public interface IArticle
    {
        string Id { get; }
        List<IPack> Packs { get; }
    }
}

namespace CareFusion.Lib.StorageSystem.Wwks2.Types
{
    using CareFusion.Lib.StorageSystem.Stock;

    public class Article : IArticle
    {
        public string Id { get; set; }
        public uint Quantity { get; set; }
        public List<IPack> Packs { get; set; } = new List<IPack>();
    }
}

namespace CareFusion.Lib.StorageSystem.Output
{
    public enum OutputProcessState { Created, Rejected, Ready, Partially }

    public interface ILabel { string TemplateId { get; } }

    public interface ICriteria
    {
        string ArticleId { get; }
        uint Quantity { get; }
        List<ILabel> Labels { get; }
        void AddLabel(string templateId, string content);
    }

    public interface IOutputPack { string ArticleId { get; } }

    public interface IOutputProcess
    {
        string OrderNumber { get; }
        OutputProcessState State { get; }
        List<ICriteria> Criteria { get; }
        List<IOutputPack> Packs { get; }
        event EventHandler Finished;
        void AddCriteria(string articleId, uint quantity);
        void Start();
    }

    internal class Label : ILabel { public string TemplateId { get; set; } }

    internal class Criteria : ICriteria
    {
        public string ArticleId { get; set; }
        public uint Quantity { get; set; }
        public List<ILabel> Labels { get; } = new List<ILabel>();
        /// <summary>
        /// The label content is dropped and only the template id is kept.
        /// </summary>
        public void AddLabel(string templateId, string content) { Labels.Add(new Label { TemplateId = templateId }); }
    }

    internal class OutputProcess : IOutputProcess
    {
        public OutputProcess(string orderNumber) { OrderNumber = orderNumber; }
        public string OrderNumber { get; }
        public OutputProcessState State { get; private set; } = OutputProcessState.Created;
        public List<ICriteria> Criteria { get; } = new List<ICriteria>();
        public List<IOutputPack> Packs { get; } = new List<IOutputPack>();
        public event EventHandler Finished;
        public void AddCriteria(string articleId, uint quantity) { Criteria.Add(new Criteria { ArticleId = articleId, Quantity = quantity }); }

        /// <summary>No device takes the order: it finishes rejected.</summary>
        public void Start()
        {
            // Instead of sending the order to a robot, Start marks it Rejected at once and raises
            // Finished synchronously, with no packs delivered.
            State = OutputProcessState.Rejected;
            Finished?.Invoke(this, EventArgs.Empty);
        }
    }
}
