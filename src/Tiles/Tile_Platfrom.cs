using SFML.Graphics;
using System.Collections.Generic;

namespace Mario.Tiles
{
    class Tile_Platfrom : Tile
    {
        public bool isRight = false;
        public int timer;
        public int time = 30;
        public Tile_Platfrom(Level level) : base(Content.TileList_Platform, Color.White, TileType.PLATFORM, level)
        {
            rect.TextureRect = new IntRect(0, 14, 14, 14);
            timer = time;
        }
        public void SetTileRectPlatform()
        {

            int playerPosX = (int)(Position.X / SIZE);
            int playerPosY = (int)(Position.Y / SIZE);
            if (GetType(playerPosX - 1, playerPosY) == TileType.PLATFORM
               && GetType(playerPosX + 1, playerPosY) == TileType.PLATFORM)
            {
                rect.TextureRect = new IntRect(0, 14, 14, 14);
            }
            else if (GetType(playerPosX - 1, playerPosY) != TileType.PLATFORM
                 && GetType(playerPosX + 1, playerPosY) == TileType.PLATFORM)
            {
                rect.TextureRect = new IntRect(0, 0, 14, 14);
            }
            else if (GetType(playerPosX - 1, playerPosY) == TileType.PLATFORM
                 && GetType(playerPosX + 1, playerPosY) != TileType.PLATFORM)
            {
                rect.TextureRect = new IntRect(14, 0, 14, 14);
            }
        }
        public void MovePlatfrom()
        {
            int playerPosX = (int)(Position.X / SIZE);
            int playerPosY = (int)(Position.Y / SIZE);

            if (GetType(playerPosX + 1, playerPosY) == TileType.PLATFORM
                 && GetType(playerPosX - 1, playerPosY) != TileType.PLATFORM
                )
            {
                List<Tile> listPlatfrom = new List<Tile>();
                for (int i = playerPosX; GetType(i, playerPosY) == TileType.PLATFORM; i++)
                {
                    listPlatfrom.Add(level.tile[i, playerPosY]);
                    Tile_Platfrom tilePlatfrom = (Tile_Platfrom)(level.tile[i, playerPosY]);
                    tilePlatfrom.timer = time;
                }
                if (isRight)
                {

                    int moveLastTileX = (int)(listPlatfrom[listPlatfrom.Count-1].Position.X/SIZE);
                    int moveLastTileY = playerPosY;

                    int moveFirstTileX = (int)(listPlatfrom[0].Position.X/SIZE);
                    int moveFirstTileY = playerPosY;

                    bool checkPos = GetType(moveLastTileX + 1, moveLastTileY) == TileType.AIR;
                    bool isMove = false;
                    if (moveLastTileX + 1 < level.sizeX)
                    {
                        if (checkPos)
                            isMove = true;
                        if(checkPos)
                            level.SetTileType(moveLastTileX+1,moveLastTileY, TileType.PLATFORM);
                    }
                    if(!checkPos)
                        isRight = !isRight;

                    if (isMove)
                        level.SetTileType(moveFirstTileX, moveFirstTileY, TileType.AIR);
                }
                else
                {
                    int moveLastTileX = (int)(listPlatfrom[0].Position.X / SIZE);
                    int moveLastTileY = playerPosY;

                    int moveFirstTileX = (int)(listPlatfrom[listPlatfrom.Count - 1].Position.X / SIZE);
                    int moveFirstTileY = playerPosY;

                    bool checkPos = GetType(moveLastTileX - 1, moveLastTileY) == TileType.AIR;
                    if (checkPos)
                        level.SetTileType(moveFirstTileX, moveFirstTileY, TileType.AIR);
                    if(moveLastTileX-1>=0)
                       if (checkPos)
                            level.SetTileType(moveLastTileX-1,moveLastTileY, TileType.PLATFORM);
                    if (!checkPos)
                        isRight = !isRight;
                }
                foreach (var item in listPlatfrom)
                {
                    Tile_Platfrom level_Platfrom = (Tile_Platfrom)item;
                    level_Platfrom.isRight = isRight;
                }
            }
        }
        public void ChangeMove()
        {

        }
        public override void Update()
        {
            timer--;
            if (timer < 0)
                timer = 0;
            if (timer == 0)
            {
                MovePlatfrom();
            }
            SetTileRectPlatform();
        }
    }
}
