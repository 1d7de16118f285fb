/*
 * Holds every texture the game draws as static fields, filled by Load from image files through
 * paths relative to the working directory. The fields stay null until Load runs, so Program.Main
 * calls it before it creates the Game. Tiles and the level read these fields when they are built;
 * for example, Tile_Air uses Tile_Ground and Level uses NPC_Heath for its heart icons. Each path
 * string must match a file on disk exactly, and the field names do not always mirror the file
 * names.
 */
using SFML.Graphics;

namespace Mario
{
    class Content
    {
        public static Texture Tile_Ground;
        public static Texture Tile_Brick;
        public static Texture Tile_Space;
        public static Texture Tile_Metal;
        public static Texture Tile_Luck;
        public static Texture Tile_UnLuck;
        public static Texture Tile_End;
        public static Texture Tile_Foliage;
        public static Texture Tile_Door_200;
        public static Texture Tile_Door_300;
        public static Texture Tile_Door_400;
        public static Texture Tile_Door_500;
        public static Texture TileList_Grass;
        public static Texture TileList_Dirt;
        public static Texture TileList_Trum;
        public static Texture TileList_Platform;
        public static Texture TileList_Mushroom;
        public static Texture TileList_Cactus;
        public static Texture TileList_Slime;
        public static Texture NPC_Gumba;
        public static Texture NPC_Mario;
        public static Texture NPC_Money;
        public static Texture NPC_Venus;
        public static Texture NPC_Hamster;
        public static Texture NPC_Fire;
        public static Texture NPC_Heath;
        public static Texture NPC_Slime;
        public static Texture Particle_Money;
        public static Texture Particle_Follower;
        public static Texture Particle_Fire;
        public static Texture Particle_Smoke;
        public static Texture Element_Cloud;
        /// <summary>
        /// Each Texture is built straight from a file path, so an image missing or unreadable at
        /// its path makes that constructor fail partway through Load.
        /// </summary>
        public static void Load()
        {
            // The file is found by this exact spelling of the path, not by the field name.
            Tile_Ground = new Texture(@"../Tiles/Tile_Gorund.png");
            Tile_Brick = new Texture(@"../Tiles/Tile_Brick.png");
            Tile_Space = new Texture(@"../Tiles/Tile_Space.png");
            Tile_Metal = new Texture(@"../Tiles/Tile_Metal.png");
            Tile_Luck = new Texture(@"../Tiles/Tile_Luck.png");
            Tile_UnLuck = new Texture(@"../Tiles/Tile_UnLuck.png");
            Tile_End = new Texture(@"../Tiles/Tile_End.png");
            Tile_Foliage = new Texture(@"../Tiles/Tile_Foliage.png");
            Tile_Door_200 = new Texture(@"../Tiles/Tile_Door_200.png");
            Tile_Door_300 = new Texture(@"../Tiles/Tile_Door_300.png");
            Tile_Door_400 = new Texture(@"../Tiles/Tile_Door_400.png");
            Tile_Door_500 = new Texture(@"../Tiles/Tile_Door_500.png");
            TileList_Grass = new Texture(@"../Tiles/TileList_Grass.png");
            // The field name and the file name differ here: TileList_Dirt is read from
            // TileList_Ground.png.
            TileList_Dirt = new Texture(@"../Tiles/TileList_Ground.png");
            TileList_Trum = new Texture(@"../Tiles/TileList_Trum.png");
            TileList_Platform = new Texture(@"../Tiles/TileList_Platform.png");
            TileList_Mushroom = new Texture(@"../Tiles/TileList_Mushroom.png");
            TileList_Cactus = new Texture(@"../Tiles/TileList_Cactus.png");
            TileList_Slime = new Texture(@"../Tiles/TileList_Slime.png");
            // Character and item sheets live in a separate NPC folder, one image per kind.
            NPC_Gumba = new Texture(@"../NPC/Gumba.png");
            NPC_Mario = new Texture(@"../NPC/Mario.png");
            NPC_Money = new Texture(@"../NPC/Money.png");
            NPC_Venus = new Texture(@"../NPC/Venus.png");
            NPC_Hamster = new Texture(@"../NPC/Hamster.png");
            NPC_Fire = new Texture(@"../NPC/Fire.png");
            NPC_Heath = new Texture(@"../NPC/Heath.png");
            NPC_Slime = new Texture(@"../NPC/Slime.png");
            // Particle images and the cloud element are read from their own folders, in the same
            // way as the tiles.
            Particle_Money = new Texture(@"../Particles/Particle_Money.png");
            Particle_Follower = new Texture(@"../Particles/Particle_Follower.png");
            Particle_Fire = new Texture(@"../Particles/Particle_Fire.png");
            Particle_Smoke = new Texture(@"../Particles/Particle_Smoke.png");
            Element_Cloud = new Texture(@"../Elements/Element_Cloud.png");
        }
    }
}
