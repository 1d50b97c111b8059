/*
 * Sets menu captions and sizes, then builds the dock layout: each panel's pane names a docked area
 * and a floating area by GUID, and all areas join DockManager at the end.
 */
#pragma warning disable format
namespace AMPS4;

public partial class frmMain : System.Windows.Forms.Form
{
        /// <summary>
        /// DebuggerStepThrough makes the debugger step over this generated setup.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponentPart6()
        {
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane1 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedRight, new System.Guid("2098b7db-5c90-45eb-9f8f-975fba2ec3d1"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane1 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("be4835b7-a6a7-498a-82d4-3834421c8006"), new System.Guid("4e5e5d61-51ef-45a8-8410-b917e5ed6810"), 0, new System.Guid("2098b7db-5c90-45eb-9f8f-975fba2ec3d1"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane2 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("361c3a46-9cf3-4ddf-a862-1bf6c5c67629"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane2 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("c780b788-520a-4590-80a0-b6f722d2455f"), new System.Guid("87f8fe5c-26df-49c9-80f3-186d3dc355be"), 0, new System.Guid("361c3a46-9cf3-4ddf-a862-1bf6c5c67629"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane3 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("24846108-9baa-4d27-8c50-be336579e452"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane3 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("3365839c-19ba-47ea-91f9-437404df62b3"), new System.Guid("7751e9a3-f31d-47e8-9a81-9577f3177461"), 0, new System.Guid("24846108-9baa-4d27-8c50-be336579e452"), 2);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane4 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("ff0069c5-5a6b-48af-8d2f-fed61fd2b6fc"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane4 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("c321fd65-5a34-4fd0-8a9a-5fa0a03068b0"), new System.Guid("2c03d10a-61db-42cd-9cfc-8a99f680a629"), 0, new System.Guid("ff0069c5-5a6b-48af-8d2f-fed61fd2b6fc"), -1);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane5 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("39ca8a2d-b0b7-465b-9534-48abc27bc584"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane5 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("98e960ee-5116-4672-938f-da717e96f9b3"), new System.Guid("4af699e5-2f96-44d8-9a13-c54d51639a37"), 0, new System.Guid("39ca8a2d-b0b7-465b-9534-48abc27bc584"), 2);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane6 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("d2fe6c54-659e-442e-8c83-c78353151744"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane6 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("c5629af7-3480-4653-a22b-74b1edb02220"), new System.Guid("43520085-059b-4630-aa82-2d8811eca6c6"), 0, new System.Guid("d2fe6c54-659e-442e-8c83-c78353151744"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane7 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("5a91bd27-101b-461d-b4b5-3f7fbf58e918"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane7 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("1b84ac3b-d135-4a4b-a851-aa72b97b6e18"), new System.Guid("4ca4af61-0359-4cd4-80dd-a4b9bd810af8"), -1, new System.Guid("5a91bd27-101b-461d-b4b5-3f7fbf58e918"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane8 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("337f8098-380a-4120-838e-b5666e697bc2"), new System.Guid("aa79d891-6128-4bb9-bdff-886846ddc3c7"), 0, new System.Guid("5a91bd27-101b-461d-b4b5-3f7fbf58e918"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane8 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("4e5ea48d-6356-4f5a-a43f-3eae65b375b1"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane9 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("1424d411-d376-4843-8a36-3cbc13e7d8bd"), new System.Guid("2890957c-926c-4822-9310-e6080f35c991"), 0, new System.Guid("4e5ea48d-6356-4f5a-a43f-3eae65b375b1"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane9 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("428578e1-69f7-4d99-aa16-267cf57dd58e"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane10 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("97405821-6023-47a2-8ee1-e4092c3be043"), new System.Guid("a2ed11b7-fe0e-4768-af8e-2bacc1b38f3f"), 0, new System.Guid("428578e1-69f7-4d99-aa16-267cf57dd58e"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane11 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("7a51b395-5bd2-45c9-8be4-8da278bc0ebd"), new System.Guid("badfcb8e-0c0e-4711-bba1-119399fde52f"), 0, new System.Guid("428578e1-69f7-4d99-aa16-267cf57dd58e"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane10 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, new System.Guid("42fa62f3-54a0-4ece-a979-4082187645f8"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane12 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("5908ffbc-b4ee-46f9-82c2-d5d853c8139f"), new System.Guid("7c9fc46f-2172-498f-b7ec-2f07ddd2c0ae"), -1, new System.Guid("42fa62f3-54a0-4ece-a979-4082187645f8"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane13 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("2f124f8a-c76a-42dd-b481-28ad5e0690f4"), new System.Guid("5d2d0cc0-2c0c-49ed-a779-72df5ff8c7b0"), -1, new System.Guid("42fa62f3-54a0-4ece-a979-4082187645f8"), 2);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane11 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedRight, new System.Guid("8024d191-40e1-483f-b122-0c4163f0ad4a"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane14 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("42058d2b-ff3e-411e-817f-bd8cef18a4db"), new System.Guid("d1b7e664-9a03-448a-9b44-2933489c20e2"), -1, new System.Guid("8024d191-40e1-483f-b122-0c4163f0ad4a"), 1);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane12 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedRight, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane15 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("5f974731-2408-4ffa-b51a-ef0910d87b1a"), new System.Guid("bb698e09-e026-419a-b1a3-dc1cd30aa3e4"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 1);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane16 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("b88e7ae7-aac8-41da-9c8e-a2a1f3fe4038"), new System.Guid("a4b658a4-db83-4b36-a32f-c47c615b6fd7"), 0, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 1);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane17 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("ba395b26-4459-4c9d-bb81-f93718ba8167"), new System.Guid("8ac9f9fc-d685-4d6a-ac0b-9171bd0d644d"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane18 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("31930373-0418-485e-b5fc-7d68909092f6"), new System.Guid("9001d6c5-5dfc-4f4e-9680-d79baa2ac5d7"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane19 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("bb164b51-23e9-41da-8b20-54e20ce891ac"), new System.Guid("4c220b7f-89cd-451b-a2ce-5d7ae7d719b6"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 4);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane20 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("864cda71-9f95-4a53-b1d9-b07c1bad1248"), new System.Guid("1f942062-4c05-4907-bfd5-5d546e43e34c"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 1);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane21 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("d58a7b1b-7633-42e5-91d1-d96933967788"), new System.Guid("d34cf987-cc69-4e98-90c4-7b8541d4325f"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane22 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("6ed28c06-3820-4bdf-b90b-59dbd314392a"), new System.Guid("1c487925-4266-4bd7-912d-3a6ac645c3f5"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane23 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("c45d24a0-23ab-4431-a59b-25d3e1ab8ced"), new System.Guid("f9ebeb7c-2e58-4fa2-a8c7-672011807339"), -1, new System.Guid("59d434be-b479-4126-9068-548b99287e1f"), 5);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane13 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("8ac9f9fc-d685-4d6a-ac0b-9171bd0d644d"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane14 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("9001d6c5-5dfc-4f4e-9680-d79baa2ac5d7"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane15 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("d1b7e664-9a03-448a-9b44-2933489c20e2"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane16 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("f9ebeb7c-2e58-4fa2-a8c7-672011807339"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane17 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("612bea5a-1488-4cf4-a90d-14009a023a3b"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane18 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedBottom, new System.Guid("2932011a-af4e-434b-aace-6499c9ceb3c4"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane24 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("342f669e-61cc-4a41-a80c-436e2210b195"), new System.Guid("612bea5a-1488-4cf4-a90d-14009a023a3b"), -1, new System.Guid("2932011a-af4e-434b-aace-6499c9ceb3c4"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane25 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("12a676b9-26ff-488d-a280-7943b4953af1"), new System.Guid("56622285-367d-4f11-84d5-9175da3383ea"), -1, new System.Guid("2932011a-af4e-434b-aace-6499c9ceb3c4"), 0);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane26 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("16ddf753-fdf9-481c-87e2-865e067e9654"), new System.Guid("c89578af-1a02-4b62-aceb-cdd824fab484"), -1, new System.Guid("2932011a-af4e-434b-aace-6499c9ceb3c4"), 0);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane19 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("b026267d-92b8-45c3-a4b6-fd561d5fcd09"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane20 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedTop, new System.Guid("a3095ccc-adfe-4065-a92e-48c360872b1f"));
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane27 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("f43085f3-da4e-43ca-b6e5-306a37d64609"), new System.Guid("b026267d-92b8-45c3-a4b6-fd561d5fcd09"), -1, new System.Guid("a3095ccc-adfe-4065-a92e-48c360872b1f"), 1);
            Infragistics.Win.UltraWinDock.DockableControlPane dockableControlPane28 = new Infragistics.Win.UltraWinDock.DockableControlPane(new System.Guid("df4712e7-055d-4104-b728-9e6d427e8689"), new System.Guid("d3be4a1c-8aac-4cde-a9c9-f9a07ff3f276"), -1, new System.Guid("a3095ccc-adfe-4065-a92e-48c360872b1f"), -1);
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane21 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("bb698e09-e026-419a-b1a3-dc1cd30aa3e4"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane22 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("1f942062-4c05-4907-bfd5-5d546e43e34c"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane23 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("d3be4a1c-8aac-4cde-a9c9-f9a07ff3f276"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane24 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("4c220b7f-89cd-451b-a2ce-5d7ae7d719b6"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane25 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("7c9fc46f-2172-498f-b7ec-2f07ddd2c0ae"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane26 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("d34cf987-cc69-4e98-90c4-7b8541d4325f"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane27 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("56622285-367d-4f11-84d5-9175da3383ea"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane28 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("c89578af-1a02-4b62-aceb-cdd824fab484"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane29 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("1c487925-4266-4bd7-912d-3a6ac645c3f5"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane30 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("2890957c-926c-4822-9310-e6080f35c991"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane31 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("aa79d891-6128-4bb9-bdff-886846ddc3c7"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane32 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("4ca4af61-0359-4cd4-80dd-a4b9bd810af8"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane33 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("a4b658a4-db83-4b36-a32f-c47c615b6fd7"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane34 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("a2ed11b7-fe0e-4768-af8e-2bacc1b38f3f"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane35 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("5d2d0cc0-2c0c-49ed-a779-72df5ff8c7b0"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane36 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("badfcb8e-0c0e-4711-bba1-119399fde52f"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane37 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("43520085-059b-4630-aa82-2d8811eca6c6"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane38 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("4af699e5-2f96-44d8-9a13-c54d51639a37"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane39 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("2c03d10a-61db-42cd-9cfc-8a99f680a629"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane40 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("7751e9a3-f31d-47e8-9a81-9577f3177461"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane41 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("87f8fe5c-26df-49c9-80f3-186d3dc355be"));
            Infragistics.Win.UltraWinDock.DockAreaPane dockAreaPane42 = new Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, new System.Guid("4e5e5d61-51ef-45a8-8410-b917e5ed6810"));
            this.mnuWinProHistory1.Name = "mnuWinProHistory1";
            this.mnuWinProHistory1.Size = new System.Drawing.Size(154, 22);
            this.mnuWinProHistory1.Text = "Player 1 history";
            // 
            // mnuWinProHistory2
            // 
            this.mnuWinProHistory2.Name = "mnuWinProHistory2";
            this.mnuWinProHistory2.Size = new System.Drawing.Size(154, 22);
            this.mnuWinProHistory2.Text = "Player 2 history";
            // 
            // mnuWinProShow
            // 
            this.mnuWinProShow.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuWinProShowClock,
            this.mnuWinProShowFader,
            this.ToolStripSeparator33,
            this.mnuWinProShowRequests,
            this.mnuWinProShowNotepad,
            this.ToolStripSeparator34,
            this.mnuWinProShowPlayer1,
            this.mnuWinProShowPlayer2,
            this.mnuWinProShowPlayerFx,
            this.mnuWinProShowHistory0,
            this.ToolStripSeparator35,
            this.mnuWinProShowLive,
            this.ToolStripSeparator43,
            this.mnuWinProShowGroupInfo,
            this.ToolStripSeparator42,
            this.mnuWinProShowLogo,
            this.mnuWinProShowLiveNotes,
            this.mnuWinProShowLiveLyrics,
            this.ToolStripSeparator36,
            this.mnuWinProShowSpacer1,
            this.mnuWinProShowSpacer2,
            this.mnuWinProShowSpacer3,
            this.mnuWinProShowSpacer4});
            this.mnuWinProShow.Name = "mnuWinProShow";
            this.mnuWinProShow.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProShow.Text = "Show Panels";
            // 
            // mnuWinProShowClock
            // 
            this.mnuWinProShowClock.Name = "mnuWinProShowClock";
            this.mnuWinProShowClock.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowClock.Text = "Clock";
            // 
            // mnuWinProShowFader
            // 
            this.mnuWinProShowFader.Name = "mnuWinProShowFader";
            this.mnuWinProShowFader.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowFader.Text = "Fade Controls";
            // 
            // ToolStripSeparator33
            // 
            this.ToolStripSeparator33.Name = "ToolStripSeparator33";
            this.ToolStripSeparator33.Size = new System.Drawing.Size(150, 6);
            // 
            // mnuWinProShowRequests
            // 
            this.mnuWinProShowRequests.Name = "mnuWinProShowRequests";
            this.mnuWinProShowRequests.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowRequests.Text = "Request List";
            // 
            // mnuWinProShowNotepad
            // 
            this.mnuWinProShowNotepad.Name = "mnuWinProShowNotepad";
            this.mnuWinProShowNotepad.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowNotepad.Text = "Notepad";
            // 
            // ToolStripSeparator34
            // 
            this.ToolStripSeparator34.Name = "ToolStripSeparator34";
            this.ToolStripSeparator34.Size = new System.Drawing.Size(150, 6);
            // 
            // mnuWinProShowPlayer1
            // 
            this.mnuWinProShowPlayer1.Name = "mnuWinProShowPlayer1";
            this.mnuWinProShowPlayer1.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowPlayer1.Text = "Player 1";
            // 
            // mnuWinProShowPlayer2
            // 
            this.mnuWinProShowPlayer2.Name = "mnuWinProShowPlayer2";
            this.mnuWinProShowPlayer2.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowPlayer2.Text = "Player 2";
            // 
            // mnuWinProShowPlayerFx
            // 
            this.mnuWinProShowPlayerFx.Name = "mnuWinProShowPlayerFx";
            this.mnuWinProShowPlayerFx.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowPlayerFx.Text = "Mini Fx Player";
            // 
            // mnuWinProShowHistory0
            // 
            this.mnuWinProShowHistory0.Name = "mnuWinProShowHistory0";
            this.mnuWinProShowHistory0.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowHistory0.Text = "Play History";
            // 
            // ToolStripSeparator35
            // 
            this.ToolStripSeparator35.Name = "ToolStripSeparator35";
            this.ToolStripSeparator35.Size = new System.Drawing.Size(150, 6);
            // 
            // mnuWinProShowLive
            // 
            this.mnuWinProShowLive.Name = "mnuWinProShowLive";
            this.mnuWinProShowLive.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowLive.Text = "AudioBox.Live";
            // 
            // ToolStripSeparator43
            // 
            this.ToolStripSeparator43.Name = "ToolStripSeparator43";
            this.ToolStripSeparator43.Size = new System.Drawing.Size(150, 6);
            // 
            // mnuWinProShowGroupInfo
            // 
            this.mnuWinProShowGroupInfo.Name = "mnuWinProShowGroupInfo";
            this.mnuWinProShowGroupInfo.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowGroupInfo.Text = "Groups";
            // 
            // ToolStripSeparator42
            // 
            this.ToolStripSeparator42.Name = "ToolStripSeparator42";
            this.ToolStripSeparator42.Size = new System.Drawing.Size(150, 6);
            // 
            // mnuWinProShowLogo
            // 
            this.mnuWinProShowLogo.Name = "mnuWinProShowLogo";
            this.mnuWinProShowLogo.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowLogo.Text = "My Logo";
            // 
            // mnuWinProShowLiveNotes
            // 
            this.mnuWinProShowLiveNotes.Name = "mnuWinProShowLiveNotes";
            this.mnuWinProShowLiveNotes.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowLiveNotes.Text = "Live Notes";
            // 
            // mnuWinProShowLiveLyrics
            // 
            this.mnuWinProShowLiveLyrics.Name = "mnuWinProShowLiveLyrics";
            this.mnuWinProShowLiveLyrics.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowLiveLyrics.Text = "Live Lyrics";
            // 
            // ToolStripSeparator36
            // 
            this.ToolStripSeparator36.Name = "ToolStripSeparator36";
            this.ToolStripSeparator36.Size = new System.Drawing.Size(150, 6);
            // 
            // mnuWinProShowSpacer1
            // 
            this.mnuWinProShowSpacer1.Name = "mnuWinProShowSpacer1";
            this.mnuWinProShowSpacer1.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowSpacer1.Text = "Player Spacer 1";
            // 
            // mnuWinProShowSpacer2
            // 
            this.mnuWinProShowSpacer2.Name = "mnuWinProShowSpacer2";
            this.mnuWinProShowSpacer2.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowSpacer2.Text = "Player Spacer 2";
            // 
            // mnuWinProShowSpacer3
            // 
            this.mnuWinProShowSpacer3.Name = "mnuWinProShowSpacer3";
            this.mnuWinProShowSpacer3.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowSpacer3.Text = "Player Spacer 3";
            // 
            // mnuWinProShowSpacer4
            // 
            this.mnuWinProShowSpacer4.Name = "mnuWinProShowSpacer4";
            this.mnuWinProShowSpacer4.Size = new System.Drawing.Size(153, 22);
            this.mnuWinProShowSpacer4.Text = "Player Spacer 4";
            // 
            // ToolStripSeparator32
            // 
            this.ToolStripSeparator32.Name = "ToolStripSeparator32";
            this.ToolStripSeparator32.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuWinProResize
            // 
            this.mnuWinProResize.Name = "mnuWinProResize";
            this.mnuWinProResize.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProResize.Text = "Allow Panel Resizing";
            // 
            // mnuWinProDrag
            // 
            this.mnuWinProDrag.Name = "mnuWinProDrag";
            this.mnuWinProDrag.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProDrag.Text = "Allow Panel Dragging";
            // 
            // ToolStripSeparator41
            // 
            this.ToolStripSeparator41.Name = "ToolStripSeparator41";
            this.ToolStripSeparator41.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuWinProCustom
            // 
            this.mnuWinProCustom.Name = "mnuWinProCustom";
            this.mnuWinProCustom.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProCustom.Text = "Customize Panel Names";
            // 
            // mnuWindowUnlock
            // 
            this.mnuWindowUnlock.Name = "mnuWindowUnlock";
            this.mnuWindowUnlock.Size = new System.Drawing.Size(202, 22);
            this.mnuWindowUnlock.Text = "Unlock Panel Size Rules";
            // 
            // ToolStripSeparator30
            // 
            this.ToolStripSeparator30.Name = "ToolStripSeparator30";
            this.ToolStripSeparator30.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuWinProLoad
            // 
            this.mnuWinProLoad.Name = "mnuWinProLoad";
            this.mnuWinProLoad.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProLoad.Text = "Load Panel Layout";
            // 
            // mnuWinProSave
            // 
            this.mnuWinProSave.Name = "mnuWinProSave";
            this.mnuWinProSave.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProSave.Text = "Save Panel Layout";
            // 
            // ToolStripSeparator31
            // 
            this.ToolStripSeparator31.Name = "ToolStripSeparator31";
            this.ToolStripSeparator31.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuWinProReset
            // 
            this.mnuWinProReset.Name = "mnuWinProReset";
            this.mnuWinProReset.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProReset.Text = "Reset All Panels";
            // 
            // ToolStripSeparator29
            // 
            this.ToolStripSeparator29.Name = "ToolStripSeparator29";
            this.ToolStripSeparator29.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuWinProLogo
            // 
            this.mnuWinProLogo.Name = "mnuWinProLogo";
            this.mnuWinProLogo.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProLogo.Text = "Set My Logo";
            // 
            // mnuWinProSkins
            // 
            this.mnuWinProSkins.Name = "mnuWinProSkins";
            this.mnuWinProSkins.Size = new System.Drawing.Size(202, 22);
            this.mnuWinProSkins.Text = "Set Player Skin";
            // 
            // mnuGroups
            // 
            this.mnuGroups.Name = "mnuGroups";
            this.mnuGroups.Size = new System.Drawing.Size(57, 20);
            this.mnuGroups.Text = "Groups";
            // 
            // mnuLive
            // 
            this.mnuLive.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuAudioBoxLive,
            this.ToolStripSeparator44,
            this.mnuLiveSync});
            this.mnuLive.Name = "mnuLive";
            this.mnuLive.Size = new System.Drawing.Size(40, 20);
            this.mnuLive.Text = "Live";
            // 
            // mnuAudioBoxLive
            // 
            this.mnuAudioBoxLive.Enabled = false;
            this.mnuAudioBoxLive.Name = "mnuAudioBoxLive";
            this.mnuAudioBoxLive.Size = new System.Drawing.Size(149, 22);
            this.mnuAudioBoxLive.Text = "AudioBox.Live";
            // 
            // ToolStripSeparator44
            // 
            this.ToolStripSeparator44.Name = "ToolStripSeparator44";
            this.ToolStripSeparator44.Size = new System.Drawing.Size(146, 6);
            // 
            // mnuLiveSync
            // 
            this.mnuLiveSync.Name = "mnuLiveSync";
            this.mnuLiveSync.Size = new System.Drawing.Size(149, 22);
            this.mnuLiveSync.Text = "Sync Tool";
            // 
            // mnuHelp
            // 
            this.mnuHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuHelpMedia,
            this.ToolStripSeparator16,
            this.mnuHelpTips,
            this.mnuHelpGetTips,
            this.ToolStripSeparator10,
            this.mnuHelpRegister,
            this.ToolStripSeparator2,
            this.mnuHelpSupport,
            this.mnuHelpAbout});
            this.mnuHelp.Name = "mnuHelp";
            this.mnuHelp.Size = new System.Drawing.Size(44, 20);
            this.mnuHelp.Text = "Help";
            // 
            // mnuHelpMedia
            // 
            this.mnuHelpMedia.Name = "mnuHelpMedia";
            this.mnuHelpMedia.Size = new System.Drawing.Size(221, 22);
            this.mnuHelpMedia.Text = "System Multimedia Settings";
            // 
            // ToolStripSeparator16
            // 
            this.ToolStripSeparator16.Name = "ToolStripSeparator16";
            this.ToolStripSeparator16.Size = new System.Drawing.Size(218, 6);
            // 
            // mnuHelpTips
            // 
            this.mnuHelpTips.Name = "mnuHelpTips";
            this.mnuHelpTips.Size = new System.Drawing.Size(221, 22);
            this.mnuHelpTips.Text = "Tip of the Day";
            // 
            // mnuHelpGetTips
            // 
            this.mnuHelpGetTips.Name = "mnuHelpGetTips";
            this.mnuHelpGetTips.Size = new System.Drawing.Size(221, 22);
            this.mnuHelpGetTips.Text = "Check For New Tips";
            // 
            // ToolStripSeparator10
            // 
            this.ToolStripSeparator10.Name = "ToolStripSeparator10";
            this.ToolStripSeparator10.Size = new System.Drawing.Size(218, 6);
            // 
            // mnuHelpRegister
            // 
            this.mnuHelpRegister.Name = "mnuHelpRegister";
            this.mnuHelpRegister.Size = new System.Drawing.Size(221, 22);
            this.mnuHelpRegister.Text = "Software License";
            // 
            // ToolStripSeparator2
            // 
            this.ToolStripSeparator2.Name = "ToolStripSeparator2";
            this.ToolStripSeparator2.Size = new System.Drawing.Size(218, 6);
            // 
            // mnuHelpSupport
            // 
            this.mnuHelpSupport.Name = "mnuHelpSupport";
            this.mnuHelpSupport.Size = new System.Drawing.Size(221, 22);
            this.mnuHelpSupport.Text = "Product Support";
            // 
            // mnuHelpAbout
            // 
            this.mnuHelpAbout.Name = "mnuHelpAbout";
            this.mnuHelpAbout.Size = new System.Drawing.Size(221, 22);
            this.mnuHelpAbout.Text = "About";
            // 
            // DockManager
            // 
            this.DockManager.AnimationEnabled = false;
            this.DockManager.AnimationSpeed = Infragistics.Win.UltraWinDock.AnimationSpeed.StepSize10;
            this.DockManager.AutoHideDelay = 200;
            this.DockManager.BorderStyleSplitterBars = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this.DockManager.CaptionButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio7;
            this.DockManager.CaptionStyle = Infragistics.Win.UltraWinDock.CaptionStyle.Large;
            this.DockManager.CompressUnpinnedTabs = false;
            dockAreaPane1.DockedBefore = new System.Guid("361c3a46-9cf3-4ddf-a862-1bf6c5c67629");
            dockAreaPane1.FloatingLocation = new System.Drawing.Point(1147, 499);
            dockableControlPane1.Control = this.pnlAudioBoxLive;
            dockableControlPane1.FlyoutSize = new System.Drawing.Size(235, -1);
            dockableControlPane1.OriginalControlBounds = new System.Drawing.Rectangle(268, 0, 105, 134);
            dockableControlPane1.Size = new System.Drawing.Size(100, 100);
            dockableControlPane1.Text = "AudioBox.Live";
            dockAreaPane1.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane1});
            dockAreaPane1.Settings.AllowClose = Infragistics.Win.DefaultableBoolean.False;
            dockAreaPane1.Settings.ShowCaption = Infragistics.Win.DefaultableBoolean.False;
            dockAreaPane1.Size = new System.Drawing.Size(235, 650);
            dockAreaPane2.DockedBefore = new System.Guid("24846108-9baa-4d27-8c50-be336579e452");
            dockAreaPane2.FloatingLocation = new System.Drawing.Point(330, 583);
            dockableControlPane2.Control = this.pnlSpacer3;
            dockableControlPane2.FlyoutSize = new System.Drawing.Size(235, -1);
            dockableControlPane2.OriginalControlBounds = new System.Drawing.Rectangle(65, 122, 200, 100);
            dockableControlPane2.Pinned = false;
            dockableControlPane2.Size = new System.Drawing.Size(100, 100);
            dockableControlPane2.Text = "Spacer3";
            dockAreaPane2.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane2});
            dockAreaPane2.Size = new System.Drawing.Size(235, 782);
            dockAreaPane2.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane3.DockedBefore = new System.Guid("ff0069c5-5a6b-48af-8d2f-fed61fd2b6fc");
            dockAreaPane3.FloatingLocation = new System.Drawing.Point(197, 353);
            dockableControlPane3.Control = this.pnlMiniFx;
            dockableControlPane3.FlyoutSize = new System.Drawing.Size(206, -1);
            dockableControlPane3.OriginalControlBounds = new System.Drawing.Rectangle(54, 40, 200, 100);
            dockableControlPane3.Pinned = false;
            dockableControlPane3.Size = new System.Drawing.Size(100, 263);
            dockableControlPane3.Text = "Mini FX";
            dockAreaPane3.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane3});
            dockAreaPane3.Size = new System.Drawing.Size(146, 678);
            dockAreaPane4.DockedBefore = new System.Guid("39ca8a2d-b0b7-465b-9534-48abc27bc584");
            dockAreaPane4.FloatingLocation = new System.Drawing.Point(320, 369);
            dockableControlPane4.Control = this.pnlGroupInfo;
            dockableControlPane4.FlyoutSize = new System.Drawing.Size(142, -1);
            dockableControlPane4.OriginalControlBounds = new System.Drawing.Rectangle(70, 230, 200, 100);
            dockableControlPane4.Pinned = false;
            dockableControlPane4.Size = new System.Drawing.Size(100, 100);
            dockableControlPane4.Text = "Groups";
            dockAreaPane4.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane4});
            dockAreaPane4.Size = new System.Drawing.Size(142, 782);
            dockAreaPane5.DockedBefore = new System.Guid("d2fe6c54-659e-442e-8c83-c78353151744");
            dockAreaPane5.FloatingLocation = new System.Drawing.Point(857, 396);
            dockableControlPane5.Control = this.pnlSpacer4;
            dockableControlPane5.FlyoutSize = new System.Drawing.Size(321, -1);
            dockableControlPane5.OriginalControlBounds = new System.Drawing.Rectangle(35, 285, 200, 100);
            dockableControlPane5.Pinned = false;
            dockableControlPane5.Size = new System.Drawing.Size(100, 41);
            dockableControlPane5.Text = "Spacer4";
            dockAreaPane5.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane5});
            dockAreaPane5.Size = new System.Drawing.Size(235, 782);
            dockAreaPane6.DockedBefore = new System.Guid("5a91bd27-101b-461d-b4b5-3f7fbf58e918");
            dockAreaPane6.FloatingLocation = new System.Drawing.Point(1780, 598);
            dockableControlPane6.Control = this.pnlNotepad;
            dockableControlPane6.FlyoutSize = new System.Drawing.Size(235, -1);
            dockableControlPane6.OriginalControlBounds = new System.Drawing.Rectangle(123, 169, 200, 100);
            dockableControlPane6.Pinned = false;
            dockableControlPane6.Size = new System.Drawing.Size(100, 100);
            dockableControlPane6.Text = "Notepad";
            dockAreaPane6.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane6});
            dockAreaPane6.Size = new System.Drawing.Size(184, 782);
            dockAreaPane7.DockedBefore = new System.Guid("4e5ea48d-6356-4f5a-a43f-3eae65b375b1");
            dockAreaPane7.FloatingLocation = new System.Drawing.Point(1911, 481);
            dockableControlPane7.Control = this.pnlLiveNotes;
            dockableControlPane7.FlyoutSize = new System.Drawing.Size(235, -1);
            dockableControlPane7.OriginalControlBounds = new System.Drawing.Rectangle(46, 58, 200, 100);
            dockableControlPane7.Pinned = false;
            dockableControlPane7.Size = new System.Drawing.Size(100, 100);
            dockableControlPane7.Text = "Live Notes";
            dockableControlPane8.Control = this.pnlLiveLyrics;
            dockableControlPane8.FlyoutSize = new System.Drawing.Size(235, -1);
            dockableControlPane8.OriginalControlBounds = new System.Drawing.Rectangle(108, 115, 200, 100);
            dockableControlPane8.Pinned = false;
            dockableControlPane8.Size = new System.Drawing.Size(100, 100);
            dockableControlPane8.Text = "Live Lyrics";
            dockAreaPane7.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane7,
                dockableControlPane8});
            dockAreaPane7.SelectedTabIndex = 1;
            dockAreaPane7.Size = new System.Drawing.Size(235, 661);
            dockAreaPane8.DockedBefore = new System.Guid("428578e1-69f7-4d99-aa16-267cf57dd58e");
            dockAreaPane8.FloatingLocation = new System.Drawing.Point(1837, 512);
            dockableControlPane9.Control = this.pnlHistory0;
            dockableControlPane9.FlyoutSize = new System.Drawing.Size(167, -1);
            dockableControlPane9.OriginalControlBounds = new System.Drawing.Rectangle(69, 42, 175, 174);
            dockableControlPane9.Pinned = false;
            dockableControlPane9.Size = new System.Drawing.Size(100, 100);
            dockableControlPane9.Text = "Play History";
            dockAreaPane8.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane9});
            dockAreaPane8.Size = new System.Drawing.Size(235, 661);
            dockAreaPane8.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane9.DockedBefore = new System.Guid("42fa62f3-54a0-4ece-a979-4082187645f8");
            dockAreaPane9.FloatingLocation = new System.Drawing.Point(1827, 473);
            dockableControlPane10.Control = this.pnlPlayer2;
            dockableControlPane10.FlyoutSize = new System.Drawing.Size(320, -1);
            dockableControlPane10.MaximumSize = new System.Drawing.Size(321, 230);
            dockableControlPane10.MinimumSize = new System.Drawing.Size(321, 230);
            dockableControlPane10.OriginalControlBounds = new System.Drawing.Rectangle(5, 32, 320, 423);
            dockableControlPane10.Pinned = false;
            dockableControlPane10.Size = new System.Drawing.Size(100, 73);
            dockableControlPane10.Text = "Player 2";
            dockableControlPane11.Control = this.pnlPlayList2;
            dockableControlPane11.FlyoutSize = new System.Drawing.Size(321, -1);
            dockableControlPane11.OriginalControlBounds = new System.Drawing.Rectangle(0, 121, 320, 399);
            dockableControlPane11.Pinned = false;
            dockableControlPane11.Size = new System.Drawing.Size(100, 186);
            dockableControlPane11.Text = "Playlist 2";
            dockAreaPane9.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane10,
                dockableControlPane11});
            dockAreaPane9.SelectedTabIndex = 1;
            dockAreaPane9.Size = new System.Drawing.Size(321, 782);
            dockAreaPane10.DockedBefore = new System.Guid("8024d191-40e1-483f-b122-0c4163f0ad4a");
            dockAreaPane10.FloatingLocation = new System.Drawing.Point(56, 560);
            dockableControlPane12.Control = this.pnlPlayer;
            dockableControlPane12.MaximumSize = new System.Drawing.Size(321, 230);
            dockableControlPane12.MinimumSize = new System.Drawing.Size(321, 230);
            dockableControlPane12.OriginalControlBounds = new System.Drawing.Rectangle(323, 104, 200, 588);
            dockableControlPane12.Settings.AllowClose = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowDockAsTab = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowPin = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Settings.AllowResize = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane12.Size = new System.Drawing.Size(100, 82);
            dockableControlPane12.Text = "Player 1";
            dockableControlPane13.Control = this.pnlPlayList1;
            dockableControlPane13.OriginalControlBounds = new System.Drawing.Rectangle(59, 335, 200, 100);
            dockableControlPane13.Size = new System.Drawing.Size(100, 218);
            dockableControlPane13.Text = "Playlist 1";
            dockAreaPane10.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane12,
                dockableControlPane13});
            dockAreaPane10.SelectedTabIndex = 1;
            dockAreaPane10.Size = new System.Drawing.Size(320, 650);
            dockAreaPane11.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.HorizontalSplit;
            dockAreaPane11.DockedBefore = new System.Guid("59d434be-b479-4126-9068-548b99287e1f");
            dockAreaPane11.FloatingLocation = new System.Drawing.Point(1167, 563);
            dockableControlPane14.Control = this.pnlData;
            dockableControlPane14.MinimumSize = new System.Drawing.Size(350, 0);
            dockableControlPane14.OriginalControlBounds = new System.Drawing.Rectangle(588, 95, 356, 621);
            dockableControlPane14.Size = new System.Drawing.Size(100, 100);
            dockableControlPane14.Text = "Track Details";
            dockAreaPane11.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane14});
            dockAreaPane11.Size = new System.Drawing.Size(350, 650);
            dockAreaPane12.DockedBefore = new System.Guid("8ac9f9fc-d685-4d6a-ac0b-9171bd0d644d");
            dockableControlPane15.Control = this.pnlLogo;
            dockableControlPane15.MinimumSize = new System.Drawing.Size(178, 45);
            dockableControlPane15.OriginalControlBounds = new System.Drawing.Rectangle(37, 669, 176, 29);
            dockableControlPane15.Settings.AllowClose = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane15.Settings.AllowDockAsTab = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane15.Settings.AllowMaximize = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane15.Settings.AllowMinimize = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane15.Settings.AllowPin = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane15.Settings.AllowResize = Infragistics.Win.DefaultableBoolean.True;
            dockableControlPane15.Settings.ShowCaption = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane15.Size = new System.Drawing.Size(100, 42);
            dockableControlPane15.Text = "AMPS Logo";
            dockableControlPane16.Control = this.pnlDJLogo;
            dockableControlPane16.FlyoutSize = new System.Drawing.Size(235, -1);
            dockableControlPane16.OriginalControlBounds = new System.Drawing.Rectangle(108, 122, 200, 100);
            dockableControlPane16.Size = new System.Drawing.Size(100, 100);
            dockableControlPane16.Text = "My Logo";
            dockableControlPane17.Control = this.pnlFader;
            dockableControlPane17.MinimumSize = new System.Drawing.Size(178, 80);
            dockableControlPane17.OriginalControlBounds = new System.Drawing.Rectangle(75, 325, 176, 57);
            dockableControlPane17.Settings.ShowCaption = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane17.Size = new System.Drawing.Size(100, 69);
            dockableControlPane17.Text = "Fader";
            dockableControlPane18.Control = this.pnlFadePre;
            dockableControlPane18.MinimumSize = new System.Drawing.Size(178, 80);
            dockableControlPane18.OriginalControlBounds = new System.Drawing.Rectangle(0, 45, 176, 70);
            dockableControlPane18.Settings.ShowCaption = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane18.Size = new System.Drawing.Size(100, 70);
            dockableControlPane18.Text = "Fader Presets";
            dockableControlPane19.Control = this.pnlClock;
            dockableControlPane19.MinimumSize = new System.Drawing.Size(178, 45);
            dockableControlPane19.OriginalControlBounds = new System.Drawing.Rectangle(75, 340, 176, 26);
            dockableControlPane19.Size = new System.Drawing.Size(100, 55);
            dockableControlPane19.Text = "Clock";
            dockableControlPane20.Control = this.pnlCalendar;
            dockableControlPane20.MinimumSize = new System.Drawing.Size(213, 145);
            dockableControlPane20.OriginalControlBounds = new System.Drawing.Rectangle(0, 10, 176, 104);
            dockableControlPane20.Settings.ShowCaption = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane20.Size = new System.Drawing.Size(100, 249);
            dockableControlPane20.Text = "Calendar";
            dockableControlPane21.Control = this.pnlRequests;
            dockableControlPane21.MinimumSize = new System.Drawing.Size(178, 200);
            dockableControlPane21.OriginalControlBounds = new System.Drawing.Rectangle(90, 405, 200, 100);
            dockableControlPane21.Size = new System.Drawing.Size(100, 100);
            dockableControlPane21.Text = "Requests";
            dockableControlPane22.Control = this.pnlSpacer2;
            dockableControlPane22.OriginalControlBounds = new System.Drawing.Rectangle(240, 218, 200, 100);
            dockableControlPane22.Size = new System.Drawing.Size(100, 100);
            dockableControlPane22.Text = "Spacer2";
            dockableControlPane23.Control = this.pnlSpacer1;
            dockableControlPane23.MinimumSize = new System.Drawing.Size(178, 8);
            dockableControlPane23.OriginalControlBounds = new System.Drawing.Rectangle(46, 71, 200, 100);
            dockableControlPane23.Size = new System.Drawing.Size(100, 39);
            dockableControlPane23.Text = "Spacer1";
            dockAreaPane12.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane15,
                dockableControlPane16,
                dockableControlPane17,
                dockableControlPane18,
                dockableControlPane19,
                dockableControlPane20,
                dockableControlPane21,
                dockableControlPane22,
                dockableControlPane23});
            dockAreaPane12.SelectedTabIndex = 3;
            dockAreaPane12.Size = new System.Drawing.Size(175, 650);
            dockAreaPane13.DockedBefore = new System.Guid("9001d6c5-5dfc-4f4e-9680-d79baa2ac5d7");
            dockAreaPane13.FloatingLocation = new System.Drawing.Point(2663, 486);
            dockAreaPane13.Size = new System.Drawing.Size(77, 725);
            dockAreaPane13.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane14.DockedBefore = new System.Guid("d1b7e664-9a03-448a-9b44-2933489c20e2");
            dockAreaPane14.FloatingLocation = new System.Drawing.Point(2659, 473);
            dockAreaPane14.Size = new System.Drawing.Size(77, 725);
            dockAreaPane14.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane15.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.HorizontalSplit;
            dockAreaPane15.DockedBefore = new System.Guid("f9ebeb7c-2e58-4fa2-a8c7-672011807339");
            dockAreaPane15.FloatingLocation = new System.Drawing.Point(1167, 563);
            dockAreaPane15.Size = new System.Drawing.Size(327, 725);
            dockAreaPane16.DockedBefore = new System.Guid("612bea5a-1488-4cf4-a90d-14009a023a3b");
            dockAreaPane16.FloatingLocation = new System.Drawing.Point(1212, 493);
            dockAreaPane16.Size = new System.Drawing.Size(75, 725);
            dockAreaPane16.UnfilledSize = new System.Drawing.Size(100, 725);
            dockAreaPane17.DockedBefore = new System.Guid("2932011a-af4e-434b-aace-6499c9ceb3c4");
            dockAreaPane17.FloatingLocation = new System.Drawing.Point(783, 520);
            dockAreaPane17.Size = new System.Drawing.Size(100, 100);
            dockAreaPane18.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.HorizontalSplit;
            dockAreaPane18.DockedBefore = new System.Guid("b026267d-92b8-45c3-a4b6-fd561d5fcd09");
            dockAreaPane18.FloatingLocation = new System.Drawing.Point(783, 520);
            dockableControlPane24.Control = this.pnlSearch;
            dockableControlPane24.MinimumSize = new System.Drawing.Size(316, 105);
            dockableControlPane24.OriginalControlBounds = new System.Drawing.Rectangle(93, 260, 316, 105);
            dockableControlPane24.Size = new System.Drawing.Size(316, 105);
            dockableControlPane24.Text = "Search";
            dockableControlPane25.Control = this.pnlShow;
            dockableControlPane25.MinimumSize = new System.Drawing.Size(215, 105);
            dockableControlPane25.OriginalControlBounds = new System.Drawing.Rectangle(90, 114, 215, 105);
            dockableControlPane25.Settings.AllowClose = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane25.Settings.AllowDockAsTab = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane25.Settings.AllowPin = Infragistics.Win.DefaultableBoolean.False;
            dockableControlPane25.Size = new System.Drawing.Size(215, 105);
            dockableControlPane25.Text = "Show";
            dockableControlPane26.Control = this.pnlSpacer0;
            dockableControlPane26.OriginalControlBounds = new System.Drawing.Rectangle(90, 92, 200, 100);
            dockableControlPane26.Size = new System.Drawing.Size(100, 100);
            dockableControlPane26.Text = "Library Spacer";
            dockAreaPane18.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane24,
                dockableControlPane25,
                dockableControlPane26});
            dockAreaPane18.SelectedTabIndex = 2;
            dockAreaPane18.Size = new System.Drawing.Size(199, 105);
            dockAreaPane19.DockedBefore = new System.Guid("a3095ccc-adfe-4065-a92e-48c360872b1f");
            dockAreaPane19.FloatingLocation = new System.Drawing.Point(781, 578);
            dockAreaPane19.Size = new System.Drawing.Size(100, 100);
            dockAreaPane20.DockedBefore = new System.Guid("bb698e09-e026-419a-b1a3-dc1cd30aa3e4");
            dockAreaPane20.FloatingLocation = new System.Drawing.Point(781, 578);
            dockableControlPane27.Control = this.pnlLibraryData;
            dockableControlPane27.OriginalControlBounds = new System.Drawing.Rectangle(289, 172, 439, 304);
            dockableControlPane27.Size = new System.Drawing.Size(100, 248);
            dockableControlPane27.Text = "Library Data";
            dockableControlPane28.Control = this.pnlCategories;
            dockableControlPane28.MaximumSize = new System.Drawing.Size(0, 70);
            dockableControlPane28.MinimumSize = new System.Drawing.Size(0, 70);
            dockableControlPane28.OriginalControlBounds = new System.Drawing.Rectangle(5, 548, 492, 78);
            dockableControlPane28.Size = new System.Drawing.Size(100, 35);
            dockableControlPane28.Text = "Categories";
            dockAreaPane20.Panes.AddRange(new Infragistics.Win.UltraWinDock.DockablePaneBase[] {
                dockableControlPane27,
                dockableControlPane28});
            dockAreaPane20.SelectedTabIndex = 1;
            dockAreaPane20.Size = new System.Drawing.Size(199, 543);
            dockAreaPane20.UnfilledSize = new System.Drawing.Size(471, 103);
            dockAreaPane21.DockedBefore = new System.Guid("1f942062-4c05-4907-bfd5-5d546e43e34c");
            dockAreaPane21.FloatingLocation = new System.Drawing.Point(1253, 230);
            dockAreaPane21.Size = new System.Drawing.Size(97, 43);
            dockAreaPane22.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.TabGroup;
            dockAreaPane22.DockedBefore = new System.Guid("d3be4a1c-8aac-4cde-a9c9-f9a07ff3f276");
            dockAreaPane22.FloatingLocation = new System.Drawing.Point(788, 694);
            dockAreaPane22.Size = new System.Drawing.Size(175, 278);
            dockAreaPane23.DockedBefore = new System.Guid("4c220b7f-89cd-451b-a2ce-5d7ae7d719b6");
            dockAreaPane23.FloatingLocation = new System.Drawing.Point(2593, 436);
            dockAreaPane23.Size = new System.Drawing.Size(100, 100);
            dockAreaPane24.DockedBefore = new System.Guid("7c9fc46f-2172-498f-b7ec-2f07ddd2c0ae");
            dockAreaPane24.FloatingLocation = new System.Drawing.Point(777, 473);
            dockAreaPane24.Size = new System.Drawing.Size(77, 725);
            dockAreaPane25.DockedBefore = new System.Guid("d34cf987-cc69-4e98-90c4-7b8541d4325f");
            dockAreaPane25.FloatingLocation = new System.Drawing.Point(-79, 519);
            dockAreaPane25.Size = new System.Drawing.Size(489, 485);
            dockAreaPane25.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane26.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.TabGroup;
            dockAreaPane26.DockedBefore = new System.Guid("56622285-367d-4f11-84d5-9175da3383ea");
            dockAreaPane26.FloatingLocation = new System.Drawing.Point(2829, 295);
            dockAreaPane26.Size = new System.Drawing.Size(175, 278);
            dockAreaPane27.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.SlidingGroup;
            dockAreaPane27.DockedBefore = new System.Guid("c89578af-1a02-4b62-aceb-cdd824fab484");
            dockAreaPane27.FloatingLocation = new System.Drawing.Point(2324, 227);
            dockAreaPane27.Size = new System.Drawing.Size(492, 479);
            dockAreaPane27.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane28.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.TabGroup;
            dockAreaPane28.DockedBefore = new System.Guid("1c487925-4266-4bd7-912d-3a6ac645c3f5");
            dockAreaPane28.FloatingLocation = new System.Drawing.Point(2479, 252);
            dockAreaPane28.Size = new System.Drawing.Size(492, 479);
            dockAreaPane28.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane29.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.SlidingGroup;
            dockAreaPane29.DockedBefore = new System.Guid("2890957c-926c-4822-9310-e6080f35c991");
            dockAreaPane29.FloatingLocation = new System.Drawing.Point(2701, 647);
            dockAreaPane29.Size = new System.Drawing.Size(492, 479);
            dockAreaPane29.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane30.DockedBefore = new System.Guid("aa79d891-6128-4bb9-bdff-886846ddc3c7");
            dockAreaPane30.FloatingLocation = new System.Drawing.Point(2045, 424);
            dockAreaPane30.Size = new System.Drawing.Size(169, 479);
            dockAreaPane30.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane31.DockedBefore = new System.Guid("4ca4af61-0359-4cd4-80dd-a4b9bd810af8");
            dockAreaPane31.FloatingLocation = new System.Drawing.Point(1911, 481);
            dockAreaPane31.Size = new System.Drawing.Size(470, 479);
            dockAreaPane31.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane32.DockedBefore = new System.Guid("a4b658a4-db83-4b36-a32f-c47c615b6fd7");
            dockAreaPane32.FloatingLocation = new System.Drawing.Point(1987, 506);
            dockAreaPane32.Size = new System.Drawing.Size(233, 479);
            dockAreaPane32.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane33.DockedBefore = new System.Guid("a2ed11b7-fe0e-4768-af8e-2bacc1b38f3f");
            dockAreaPane33.FloatingLocation = new System.Drawing.Point(2618, 270);
            dockAreaPane33.Size = new System.Drawing.Size(470, 479);
            dockAreaPane33.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane34.DockedBefore = new System.Guid("5d2d0cc0-2c0c-49ed-a779-72df5ff8c7b0");
            dockAreaPane34.FloatingLocation = new System.Drawing.Point(1882, 429);
            dockAreaPane34.Size = new System.Drawing.Size(492, 479);
            dockAreaPane35.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.HorizontalSplit;
            dockAreaPane35.DockedBefore = new System.Guid("badfcb8e-0c0e-4711-bba1-119399fde52f");
            dockAreaPane35.FloatingLocation = new System.Drawing.Point(2411, 509);
            dockAreaPane35.Size = new System.Drawing.Size(147, 646);
            dockAreaPane36.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.HorizontalSplit;
            dockAreaPane36.DockedBefore = new System.Guid("43520085-059b-4630-aa82-2d8811eca6c6");
            dockAreaPane36.FloatingLocation = new System.Drawing.Point(2076, 481);
            dockAreaPane36.Size = new System.Drawing.Size(169, 479);
            dockAreaPane37.DockedBefore = new System.Guid("4af699e5-2f96-44d8-9a13-c54d51639a37");
            dockAreaPane37.FloatingLocation = new System.Drawing.Point(1780, 598);
            dockAreaPane37.Size = new System.Drawing.Size(470, 479);
            dockAreaPane38.DockedBefore = new System.Guid("2c03d10a-61db-42cd-9cfc-8a99f680a629");
            dockAreaPane38.FloatingLocation = new System.Drawing.Point(857, 396);
            dockAreaPane38.Size = new System.Drawing.Size(317, 305);
            dockAreaPane39.DockedBefore = new System.Guid("7751e9a3-f31d-47e8-9a81-9577f3177461");
            dockAreaPane39.FloatingLocation = new System.Drawing.Point(320, 369);
            dockAreaPane39.Size = new System.Drawing.Size(100, 100);
            dockAreaPane40.DockedBefore = new System.Guid("87f8fe5c-26df-49c9-80f3-186d3dc355be");
            dockAreaPane40.FloatingLocation = new System.Drawing.Point(197, 353);
            dockAreaPane40.Size = new System.Drawing.Size(471, 600);
            dockAreaPane41.DockedBefore = new System.Guid("4e5e5d61-51ef-45a8-8410-b917e5ed6810");
            dockAreaPane41.FloatingLocation = new System.Drawing.Point(330, 583);
            dockAreaPane41.Size = new System.Drawing.Size(471, 600);
            dockAreaPane41.UnfilledSize = new System.Drawing.Size(100, 100);
            dockAreaPane42.FloatingLocation = new System.Drawing.Point(1147, 499);
            dockAreaPane42.Size = new System.Drawing.Size(471, 496);
            dockAreaPane42.UnfilledSize = new System.Drawing.Size(100, 100);
            this.DockManager.DockAreas.AddRange(new Infragistics.Win.UltraWinDock.DockAreaPane[] {
                dockAreaPane1,
                dockAreaPane2,
                dockAreaPane3,
                dockAreaPane4,
                dockAreaPane5,
                dockAreaPane6,
                dockAreaPane7,
                dockAreaPane8,
                dockAreaPane9,
                dockAreaPane10,
                dockAreaPane11,
                dockAreaPane12,
                dockAreaPane13,
                dockAreaPane14,
                dockAreaPane15,
                dockAreaPane16,
                dockAreaPane17,
                dockAreaPane18,
                dockAreaPane19,
                dockAreaPane20,
                dockAreaPane21,
                dockAreaPane22,
                dockAreaPane23,
                dockAreaPane24,
                dockAreaPane25,
                dockAreaPane26,
                dockAreaPane27,
                dockAreaPane28,
                dockAreaPane29,
                dockAreaPane30,
                dockAreaPane31,
                dockAreaPane32,
                dockAreaPane33,
                dockAreaPane34,
                dockAreaPane35,
                dockAreaPane36,
                dockAreaPane37,
                dockAreaPane38,
                dockAreaPane39,
                dockAreaPane40,
                dockAreaPane41,
                dockAreaPane42});
        }
}
